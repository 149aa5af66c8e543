' Runs the login and clinic-selection screens. The Authenticate overloads check credentials
' through the security proxy service and load the user's staff clinics into _loginEntity.
' SaveUserApplicationSettings then records the chosen clinic as cached user settings and saves a
' new active session. A second group of methods reads and writes the cached application settings
' that pick connected or disconnected operation, and rewrites the executable's connection strings
' and a synchronization client config file to match. Call order matters: Authenticate fills
' _loginEntity for Data and SaveUserApplicationSettings, and ShowApplicationSettings sets the
' values that SaveAppConfigFile compares against.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports System.Configuration
Imports System.Security
Imports System.Runtime.InteropServices
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Library.BusinessEntities
Imports TALMEBEX.DisconnectedServices.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.Services
Imports System.Net.NetworkInformation
Imports TALMEBEX.ApplicationBlocks.Caching
Imports System.ServiceModel
Imports TALMEBEX.SecurityProxyService.Services
Imports System.Xml

Public Class LoginViewPresenter
    Inherits TALMEBEX.Infrastructure.Interface.Presenter(Of ILoginView)

    Const LOGON32_PROVIDER_DEFAULT As Integer = 0
    Const LOGON32_LOGON_INTERACTIVE As Integer = 2

    'Use a global variable rootWorkitem
    Private _workitem As WorkItem
    Private _systemParameters As ClientList(Of cWICBusinessObject)
    Private _authenticationService As AuthenticationService
    ''' <summary>
    ''' Staff clinics and roles for the last authenticated user. Authenticate or GetClinics fill it,
    ''' failed logins and ResetLogin set it to Nothing, and Data and SaveUserApplicationSettings
    ''' read it, the latter for its VersionNr.
    ''' </summary>
    Private _loginEntity As cLoginDatasetEntity
    Private _securityService As ISecurityProxyService
    Private _translator As IEntityTranslatorService
    ''' <summary>
    ''' Holds the values ReadSyncConfigFile found in the synchronization client config, keyed
    ''' "DBBackupTimeout" and "maxconnection". It is cleared on each read, so a key is absent when
    ''' its node was not in the file.
    ''' </summary>
    Private _syncConfig As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Set only by ShowApplicationSettings and exposed through ApplicationSettingsData. It stays
    ''' Nothing until that call, or when no application settings are cached.
    ''' </summary>
    Private _appSettings As cApplicationSettings
    Private _prevMode As Boolean = True
    ''' <summary>
    ''' Snapshot taken by ShowApplicationSettings. SaveAppConfigFile compares the edited server,
    ''' agency and clinic against these fields to decide whether the disconnected connection strings
    ''' must be rewritten.
    ''' </summary>
    Private _prevServer As String = String.Empty
    Private _prevLaId As Short = 0
    Private _prevClinicId As Integer = 0

    Private Declare Auto Function LogonUser Lib "advapi32.dll" (ByVal lpszUsername As String, ByVal lpszDomain As String, ByVal lpszPassword As String, ByVal dwLogonType As Integer, ByVal dwLogonProvider As Integer, ByRef phToken As IntPtr) As Boolean

    Public Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal handle As IntPtr) As Boolean

    'set the property to root-workitem
    <ServiceDependency()> _
    Public WriteOnly Property RootWorkitem() As WorkItem
        Set(ByVal value As WorkItem)
            ' The Authenticate overloads write the "Connected" flag into this work item's own
            ' Items. The session code in SaveUserApplicationSettings uses the Items of its
            ' RootWorkItem instead.
            _workitem = value
        End Set
    End Property

    ''' <summary>
    ''' Only the ChangeClinic view reloads clinics here. It takes the clinics cached by the
    ''' authentication service, and when none are cached it fetches them again through the
    ''' parameterless GetClinics, which uses the cached user ID, mode and version. BindData runs
    ''' either way, so the view binds whatever Data returns, possibly Nothing.
    ''' </summary>
    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()
        If TypeOf View Is ChangeClinic Then
            _loginEntity = _authenticationService.GetStaffClinics()
            If _loginEntity Is Nothing Then
                GetClinics()
            End If
            View.BindData()
        End If
    End Sub

    Public Sub OnCloseView()
        Me.CloseView()
    End Sub


    ''' <summary>
    ''' CreateNew has the object builder build a new AuthenticationService for this presenter rather
    ''' than look up a shared service, as ServiceDependency does for the translator and security
    ''' proxy below.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property AuthenticationService() As AuthenticationService
        Set(ByVal value As AuthenticationService)
            _authenticationService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property Translator() As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService
        Set(ByVal value As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService)
            _translator = value
        End Set
    End Property


    <ServiceDependency()> _
    Public WriteOnly Property SecurityProxyService() As ISecurityProxyService
        Set(ByVal value As ISecurityProxyService)
            _securityService = value
        End Set
    End Property


    ''' <summary>
    ''' Prefills the view with the user ID and clinic from the cached user settings. The settings
    ''' must exist, because their properties are read without a Nothing check.
    ''' </summary>
    Public Sub SetForLoginAgain()
        Dim appSettings As cUserApplicationSettings = _authenticationService.GetAppSettings()
        View.SetForLoginAgain(appSettings.UserID, appSettings.ClinicID)
    End Sub

    Public Sub MyTempUnlockMouse()
        TempUnLockMouse()
    End Sub

    Public Sub MyTempRelockMouse()
        TempReLockMouse()
    End Sub

    Public Sub LockTheMouse()
        LockMouse()
    End Sub

    Public Sub UnlockTheMouse()
        UnLockMouse()
    End Sub


    ''' <summary>
    ''' Returns a new entity holding a filtered subset of _loginEntity's clinics, or Nothing when no
    ''' clinics are loaded; _loginEntity itself is not changed. Status "A" is matched in any case.
    ''' </summary>
    Public ReadOnly Property Data() As cLoginDatasetEntity
        Get
            Dim loginData As cLoginDatasetEntity = Nothing


            ' Read the application settings from cache.
            Dim obj As Object = CacheFactory.GetCacheManager("AppSettings").GetData("Data")


            If Not obj Is Nothing Then
                Dim appSettings As cApplicationSettings = CType(obj, cApplicationSettings)
                If appSettings.Connected Then
                    ' In connected mode every active clinic is kept, whatever its agency or
                    ' snapshot flags.
                    If _loginEntity IsNot Nothing Then
                        loginData = New cLoginDatasetEntity
                        For Each itm As cStaffClinics In _loginEntity.cStaffClinicsList
                            If (itm.Status.Equals("A", StringComparison.CurrentCultureIgnoreCase)) Then
                                loginData.cStaffClinicsList.Add(itm)
                            End If
                        Next
                    End If
                Else
                    ' In disconnected mode the synchronized numbers pick the rule. Agency 5 with
                    ' clinic 12 keeps only an active clinic 12 of agency 5 that has a separate
                    ' snapshot. Agency 5 with clinic 0 keeps the active clinics of agency 5
                    ' without a separate snapshot. Agency 0 returns Nothing even when a clinic
                    ' number is set.
                    If Not (_loginEntity Is Nothing) Then
                        loginData = New cLoginDatasetEntity
                        ' In disconnected mode keep only the clinics that match the synchronized agency and clinic.
                        Dim localAgencyNumber As Short = appSettings.SynchFFLAId
                        Dim clinicNumber As Integer = appSettings.SynchFFClinicId

                        ' Select Case True takes the first true case, so the agency-only case is
                        ' reached only when the clinic number is 0.
                        Select Case True
                            Case (localAgencyNumber <> 0 AndAlso clinicNumber <> 0)
                                For Each itm As cStaffClinics In _loginEntity.cStaffClinicsList
                                    If itm.FFLocalAgencyID = localAgencyNumber AndAlso
                                       itm.FFClinicID = clinicNumber AndAlso
                                       itm.SeparateSnapshotIn AndAlso
                                       itm.Status.Equals("A", StringComparison.CurrentCultureIgnoreCase) Then

                                        loginData.cStaffClinicsList.Add(itm)

                                    End If
                                Next
                            Case (localAgencyNumber <> 0)
                                For Each itm As cStaffClinics In _loginEntity.cStaffClinicsList
                                    If itm.FFLocalAgencyID = localAgencyNumber AndAlso
                                    Not itm.SeparateSnapshotIn AndAlso itm.Status.Equals("A", StringComparison.CurrentCultureIgnoreCase) Then


                                        loginData.cStaffClinicsList.Add(itm)

                                    End If
                                Next

                            Case Else
                                loginData = Nothing
                        End Select

                    End If
                End If

            Else

                ' With nothing cached under "AppSettings", the clinics are filtered exactly as in
                ' connected mode.
                If _loginEntity IsNot Nothing Then
                    loginData = New cLoginDatasetEntity
                    For Each itm As cStaffClinics In _loginEntity.cStaffClinicsList
                        If (itm.Status.Equals("A", StringComparison.CurrentCultureIgnoreCase)) Then
                            loginData.cStaffClinicsList.Add(itm)
                        End If

                    Next
                End If

            End If
            Return loginData
        End Get
    End Property

    ''' <summary>
    ''' Both branches stop the disconnected services first, and only disconnected mode starts them
    ''' again. Each call with False therefore restarts them.
    ''' </summary>
    Public Sub DetermineHost(ByVal connected As Boolean)
        'Start the disconnected server
        Dim disService As IDisconnectedService = WorkItem.Services.Get(Of IDisconnectedService)()
        If connected Then
            disService.StopServices()
        Else
            disService.StopServices()
            disService.StartServices()
        End If
        disService = Nothing
    End Sub

    ''' <summary>
    ''' Logs on and returns the raw LogonUser code: a listed negative code on failure, a packed
    ''' positive value on success, -10 when the service endpoint cannot be found, and -11 for any
    ''' other exception. The token form of LogonUser is used only when useToken and connected are
    ''' both True. A Nothing authenticationType selects the LogonUser overloads without that
    ''' argument.
    ''' </summary>
    Public Function Authenticate(ByVal userName As String, ByVal password As String, ByVal useToken As Boolean, ByVal token As String, ByVal connected As Boolean, ByVal authenticationType As String) As Integer
        Dim retValue As Integer
        Dim versionNr As Integer
        Try
            ' The old "Connected" item is removed before the new one is added, so the item holds
            ' this attempt's mode and not the one from an earlier attempt.
            If _workitem.Items.Contains("Connected") Then
                _workitem.Items.Remove(_workitem.Items("Connected"))
            End If
            _workitem.Items.Add(connected, "Connected")
            View.ShowMessage("Authenticating Credentials...")
            ' DoEvents lets the form repaint the status message before the service call blocks the
            ' UI thread.
            Application.DoEvents()
            If Not useToken OrElse Not connected Then

                If authenticationType Is Nothing Then
                    retValue = _securityService.LogonUser(userName, password, connected)
                Else
                    retValue = _securityService.LogonUser(userName, password, connected, authenticationType)
                End If

            Else
                If authenticationType Is Nothing Then
                    retValue = _securityService.LogonUser(userName, password, token)
                Else
                    retValue = _securityService.LogonUser(userName, password, token, authenticationType)
                End If
            End If

            Dim loginSuccessful As Boolean = False
            Dim msg As String = String.Empty

            Dim loginUserResult As Integer = retValue

            ' Each listed negative code maps to a fixed message and a failed login. Any other
            ' value, including negative numbers not listed, falls into the success branch and is
            ' decoded there.
            Select Case loginUserResult
                Case -2
                    loginSuccessful = False
                    msg = "Could not authenticate the Credentials entered, please try again."
                Case -1
                    loginSuccessful = False
                    msg = "Credentials entered are invalid"
                Case -3
                    loginSuccessful = False
                    msg = "User ID is not a valid WIC user ID"
                Case -4
                    loginSuccessful = False
                    msg = "User ID is deactivated"
                Case -5
                    loginSuccessful = False
                    msg = "Password is locked"
                Case -7
                    loginSuccessful = False
                    msg = "Password is expired"
                Case -9
                    loginSuccessful = False
                    msg = "Token is Invalid"
                Case -10
                    loginSuccessful = False
                    msg = "Unable to verify the Token"

                Case Else
                    loginSuccessful = True
                    Dim warning As Int32
                    Dim daysTilExpire As Int32
                    ' The result packs three fields. Bit 24 is the expiry-warning flag, bits 8 to
                    ' 23 hold the days left (16776960 is 0xFFFF00), and bits 0 to 7 hold the
                    ' version number. For example, 16780803 = 16777216 + 14*256 + 3 gives warning
                    ' 1, 14 days and version 3.
                    warning = (loginUserResult And 16777216) >> 24
                    daysTilExpire = (loginUserResult And 16776960) >> 8
                    versionNr = loginUserResult And 255
                    ' The expiry box appears only when an authentication type is given, it is not
                    ' "A" in any case, the login is connected and the warning bit is set. For
                    ' example, 16780803 shows "Your password expires in 14 days", and a day count
                    ' of 0 shows the "Today" text.
                    If authenticationType IsNot Nothing Then
                        If Not authenticationType.Equals("A", StringComparison.CurrentCultureIgnoreCase) Then
                            If connected AndAlso warning = 1 Then
                                Select Case daysTilExpire
                                    Case 0
                                        MessageBox.Show("Your password expires Today", "Logon")
                                    Case 1
                                        MessageBox.Show("Your password expires in 1 day", "Logon")
                                    Case Else
                                        MessageBox.Show(String.Format("Your password expires in {0} days", daysTilExpire), "Logon")
                                End Select

                            End If

                        End If
                    End If

            End Select
            ' On success the mode and version are passed on to the clinic lookups, so the cached
            ' entity records them. VersionNr later becomes the user settings' VersionNo.
            Select Case loginSuccessful
                Case True

                    View.ShowMessage("Retrieving Clinic List...")
                    Application.DoEvents()
                    ' The cast requires the bound view to be a LoginForm. The wait cursor is reset
                    ' on each path, including both exception handlers.
                    CType(View, LoginForm).Cursor = Cursors.WaitCursor

                    ' Clinics cached by the authentication service are preferred. Only when it
                    ' returns Nothing are they fetched from the server by GetClinics, which also
                    ' caches them.
                    _loginEntity = _authenticationService.GetStaffClinics(userName.Trim(), connected, versionNr)
                    If _loginEntity Is Nothing Then
                        GetClinics(userName.Trim(), connected, versionNr)
                    End If
                    View.BindData()
                    View.EnableChangePasswordLink(True)
                    View.EnableLoginButton(True)
                    View.ShowMessage("Ready")
                    CType(View, LoginForm).Cursor = Cursors.Default
                Case False
                    ' An expired password (-7) still loads the clinic list, with version 0, so the
                    ' form can offer a password reset. The login button and change-password link
                    ' stay disabled.
                    If loginUserResult = -7 Then
                        View.ShowMessage("Retrieving Clinic List...")
                        Application.DoEvents()
                        CType(View, LoginForm).Cursor = Cursors.WaitCursor
                        ' The result of GetClinics is not checked; if the service returns Nothing,
                        ' _loginEntity keeps its earlier value.
                        GetClinics(userName.Trim(), connected, 0)
                        View.BindData()
                        View.EnableChangePasswordLink(False)
                        View.EnableLoginButton(False)
                        CType(View, LoginForm).Cursor = Cursors.Default
                        View.AllowResetPassword()
                    Else
                        ' Any other failure clears the loaded clinics, so the view is rebound with
                        ' no clinics before the message is shown.
                        _loginEntity = Nothing
                        View.BindData()
                        View.EnableChangePasswordLink(False)
                        View.EnableLoginButton(False)
                        View.ShowMessage(msg)
                    End If
            End Select
        Catch ex As EndpointNotFoundException
            ' The specific handler is placed first because VB uses the first Catch whose type
            ' matches; the general handler below would otherwise take this case.
            retValue = -10

            View.ShowMessage("Security Service is not available")

            CType(View, LoginForm).Cursor = Cursors.Default
        Catch ex As Exception
            retValue = -11
            View.ShowMessage(ex.Message)
            CType(View, LoginForm).Cursor = Cursors.Default

        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' Checks a user by name alone, always in connected mode. It returns the raw LogonUser code, -8
    ''' when the endpoint is missing, or -9 on other exceptions. Unlike the password overloads, it
    ''' reads only the version from a success code and shows no expiry warning. It leaves the login
    ''' button and change-password link as they are, and -7 is handled like any other failure.
    ''' </summary>
    Public Function Authenticate(ByVal userName As String, ByVal authenticationType As String) As Integer
        Const connected As Boolean = True
        Dim retValue As Integer
        Dim versionNr As Integer
        Try
            If _workitem.Items.Contains("Connected") Then
                _workitem.Items.Remove(_workitem.Items("Connected"))
            End If
            _workitem.Items.Add(True, "Connected")
            View.ShowMessage("Checking your authroization...")
            Application.DoEvents()
            retValue = _securityService.LogonUser(userName)
            Dim loginSuccessful As Boolean = False
            Dim msg As String = String.Empty

            Dim loginUserResult As Integer = retValue

            Select Case loginUserResult
                Case -2
                    loginSuccessful = False
                    msg = "Could not authenticate the Credentials entered, please try again."
                Case -1
                    loginSuccessful = False
                    msg = "Credentials entered are invalid"
                Case -3
                    loginSuccessful = False
                    msg = "User ID is not a valid WIC user ID"
                Case -4
                    loginSuccessful = False
                    msg = "User ID is deactivated"
                Case -5
                    loginSuccessful = False
                    msg = "Password is locked"
                Case -7
                    loginSuccessful = False
                    msg = "Password is expired"
                Case Else
                    loginSuccessful = True
                    ' Only bits 0 to 7 are kept; for example, 16780803 yields version 3.
                    versionNr = loginUserResult And 255
            End Select
            Select Case loginSuccessful
                Case True

                    View.ShowMessage("Retrieving Clinic List...")
                    Application.DoEvents()
                    CType(View, LoginForm).Cursor = Cursors.WaitCursor

                    ' Because connected is the constant True, the clinics are always requested and
                    ' cached in connected mode.
                    _loginEntity = _authenticationService.GetStaffClinics(userName.Trim(), connected, versionNr)
                    If _loginEntity Is Nothing Then
                        GetClinics(userName.Trim(), connected, versionNr)
                    End If
                    View.BindData()

                    CType(View, LoginForm).Cursor = Cursors.Default

                Case False

                    ' A failed check clears the clinics and shows the message, but changes no
                    ' button state.
                    _loginEntity = Nothing
                    View.BindData()
                    View.ShowMessage(msg)
            End Select
        Catch ex As EndpointNotFoundException
            retValue = -8

            View.ShowMessage("Security Service is not available")

            CType(View, LoginForm).Cursor = Cursors.Default
        Catch ex As Exception
            retValue = -9
            View.ShowMessage(ex.Message)
            CType(View, LoginForm).Cursor = Cursors.Default

        End Try
        Return retValue
    End Function
    ''' <summary>
    ''' Same flow as the token overload, but the password form of LogonUser is always called. Codes
    ''' -9 and -10 have no case here, so they fall into the success branch. Exceptions map to -8 for
    ''' a missing endpoint and -9 otherwise.
    ''' </summary>
    Public Function Authenticate(ByVal userName As String, ByVal password As String, ByVal connected As Boolean, ByVal authenticationType As String) As Integer
        Dim retValue As Integer
        Dim versionNr As Integer
        Try
            If _workitem.Items.Contains("Connected") Then
                _workitem.Items.Remove(_workitem.Items("Connected"))
            End If
            _workitem.Items.Add(connected, "Connected")
            View.ShowMessage("Authenticating Credentials...")
            Application.DoEvents()

            If authenticationType Is Nothing Then
                retValue = _securityService.LogonUser(userName, password, connected)
            Else
                retValue = _securityService.LogonUser(userName, password, connected, authenticationType)
            End If


            Dim loginSuccessful As Boolean = False
            Dim msg As String = String.Empty

            Dim loginUserResult As Integer = retValue

            Select Case loginUserResult
                Case -2
                    loginSuccessful = False
                    msg = "Could not authenticate the Credentials entered, please try again."
                Case -1
                    loginSuccessful = False
                    msg = "Credentials entered are invalid"
                Case -3
                    loginSuccessful = False
                    msg = "User ID is not a valid WIC user ID"
                Case -4
                    loginSuccessful = False
                    msg = "User ID is deactivated"
                Case -5
                    loginSuccessful = False
                    msg = "Password is locked"
                Case -7
                    loginSuccessful = False
                    msg = "Password is expired"

                Case Else
                    loginSuccessful = True
                    Dim warning As Int32
                    Dim daysTilExpire As Int32
                    ' Same packing as the token overload: bit 24 is the warning, bits 8 to 23 the
                    ' days and bits 0 to 7 the version. For example, 16777216 + 2*256 + 1 gives
                    ' warning 1, 2 days and version 1.
                    warning = (loginUserResult And 16777216) >> 24
                    daysTilExpire = (loginUserResult And 16776960) >> 8
                    versionNr = loginUserResult And 255
                    If authenticationType IsNot Nothing Then
                        If Not authenticationType.Equals("A", StringComparison.CurrentCultureIgnoreCase) Then
                            If connected AndAlso warning = 1 Then
                                Select Case daysTilExpire
                                    Case 0
                                        MessageBox.Show("Your password expires Today", "Logon")
                                    Case 1
                                        MessageBox.Show("Your password expires in 1 day", "Logon")
                                    Case Else
                                        MessageBox.Show(String.Format("Your password expires in {0} days", daysTilExpire), "Logon")
                                End Select

                            End If

                        End If
                    End If

            End Select
            Select Case loginSuccessful
                Case True

                    View.ShowMessage("Retrieving Clinic List...")
                    Application.DoEvents()
                    CType(View, LoginForm).Cursor = Cursors.WaitCursor

                    _loginEntity = _authenticationService.GetStaffClinics(userName.Trim(), connected, versionNr)
                    If _loginEntity Is Nothing Then
                        GetClinics(userName.Trim(), connected, versionNr)
                    End If
                    View.BindData()
                    View.EnableChangePasswordLink(True)
                    View.EnableLoginButton(True)
                    View.ShowMessage("Ready")
                    CType(View, LoginForm).Cursor = Cursors.Default
                Case False
                    ' As in the token overload, -7 loads the clinics with version 0 and offers a
                    ' password reset instead of clearing the list.
                    If loginUserResult = -7 Then
                        View.ShowMessage("Retrieving Clinic List...")
                        Application.DoEvents()
                        CType(View, LoginForm).Cursor = Cursors.WaitCursor
                        GetClinics(userName.Trim(), connected, 0)
                        View.BindData()
                        View.EnableChangePasswordLink(False)
                        View.EnableLoginButton(False)
                        CType(View, LoginForm).Cursor = Cursors.Default
                        View.AllowResetPassword()
                    Else
                        _loginEntity = Nothing

                        View.BindData()
                        View.EnableChangePasswordLink(False)
                        View.EnableLoginButton(False)

                        View.ShowMessage(msg)
                    End If
            End Select
        Catch ex As EndpointNotFoundException
            retValue = -8

            View.ShowMessage("Security Service is not available")

            CType(View, LoginForm).Cursor = Cursors.Default
        Catch ex As Exception
            retValue = -9
            View.ShowMessage(ex.Message)
            CType(View, LoginForm).Cursor = Cursors.Default

        End Try
        Return retValue
    End Function


    Private Sub GetConnectionStatus()
        Try
            'Test whether the configured server is available
            Dim connectedMode As Boolean = GetNetWorkStatus()
            If _workitem.RootWorkItem.Items.Contains("Connected") Then
                _workitem.RootWorkItem.Items.Remove(_workitem.RootWorkItem.Items("Connected"))
            End If
            _workitem.RootWorkItem.Items.Add(connectedMode, "Connected")

        Catch ex As Exception
            Throw
        End Try


    End Sub

    Private Function GetNetWorkStatus() As Boolean

        Dim serverName As String = ConfigurationManager.AppSettings("serverToPing")
        Return IsServerReachable(serverName)
    End Function

    Private Function IsServerReachable(ByVal hostName As String) As Boolean
        Dim isUp As Boolean = False

        Try

            isUp = My.Computer.Network.IsAvailable AndAlso My.Computer.Network.Ping(hostName)
        Catch ex As PingException
        Catch ex As NetworkInformationException
        End Try

        Return isUp
    End Function

    ''' <summary>
    ''' Fetches clinics and roles from the security service, translates the server entity into a
    ''' client cLoginDatasetEntity, stamps the mode and version on it, and caches it for the trimmed
    ''' user name. When the service returns Nothing, nothing is translated or cached and
    ''' _loginEntity is left as it was.
    ''' </summary>
    Public Sub GetClinics(ByVal userName As String, ByVal connected As Boolean, ByVal versionNr As Integer)
        Dim srvLd As TALMEBEX.Services.Security.BusinessObjects.LoginDatasetEntity = _securityService.GetStaffClinicsAndRoles(userName)

        If Not srvLd Is Nothing Then

            ' Translate server entity to client entity.
            Dim loginDatasetTranslator As New LoginDatasetTranslator
            Dim staffClinicsTranslator As New StaffClinicsTranslator
            Dim staffRolesTranslator As New StaffRolesTranslator
            Dim permissionsTranslator As New StaffRoleUnitPermissionsTranslator

            ' The four translators are registered only for this one translation and removed right
            ' after it, so the shared translator service does not keep them between calls.
            _translator.RegisterEntityTranslator(loginDatasetTranslator)
            _translator.RegisterEntityTranslator(permissionsTranslator)
            _translator.RegisterEntityTranslator(staffClinicsTranslator)
            _translator.RegisterEntityTranslator(staffRolesTranslator)

            _loginEntity = _translator.Translate(Of cLoginDatasetEntity)(srvLd)
            ' The service entity carries no mode or version, so both are set from the caller's
            ' arguments after translation.
            _loginEntity.Connected = connected
            _loginEntity.VersionNr = versionNr
            _translator.RemoveEntityTranslator(loginDatasetTranslator)
            _translator.RemoveEntityTranslator(permissionsTranslator)
            _translator.RemoveEntityTranslator(staffClinicsTranslator)
            _translator.RemoveEntityTranslator(staffRolesTranslator)
            _authenticationService.CacheStaffClinics(userName.Trim(), _loginEntity)


        End If

    End Sub
    ''' <summary>
    ''' Reloads the clinics from the cached user settings. The connected flag is True only when the
    ''' login was neither disconnected nor through ConnecetdNDT; for example, IsDisconnectedLogin
    ''' False with ConnecetdNDT True passes False.
    ''' </summary>
    Public Sub GetClinics()
        Dim appSettings As cUserApplicationSettings = _authenticationService.GetAppSettings()
        GetClinics(appSettings.UserID, Not (appSettings.IsDisconnectedLogin OrElse appSettings.ConnecetdNDT), appSettings.VersionNo)

    End Sub

    ''' <summary>
    ''' A clinic with no DisconnectedClinicIn value counts as not disconnected.
    ''' </summary>
    Public Function GetStatusOnClinic(ByVal selectedClinic As cStaffClinics) As Boolean
        If selectedClinic.DisconnectedClinicIn.HasValue Then
            Return selectedClinic.DisconnectedClinicIn.Value
        End If
        Return False
    End Function

    ''' <summary>
    ''' Looks up a clinic among those cached by the authentication service, passing a one-entry
    ''' criteria table keyed on "Cln_ID". It returns Nothing when no clinics are cached.
    ''' </summary>
    Public Function GetClinic(ByVal Id As Guid) As cStaffClinics
        Dim retValue As cStaffClinics = Nothing
        Dim criteria As New Hashtable()
        criteria.Add("Cln_ID", Id)
        Dim staffC As cLoginDatasetEntity = _authenticationService.GetStaffClinics()
        If staffC IsNot Nothing Then
            retValue = staffC.cStaffClinicsList.FindFirstInTheList(criteria)
        End If
        Return retValue
    End Function

    ''' <summary>
    ''' Returns Guid.Empty, from New Guid, when no user settings are cached.
    ''' </summary>
    Public Function GetLastClinicIDLoggedIn() As Guid
        Dim currentClinicId As Guid = New Guid
        Dim appSettings As cUserApplicationSettings = _authenticationService.GetAppSettings()
        If appSettings IsNot Nothing Then
            currentClinicId = appSettings.ClinicID
        End If
        Return currentClinicId
    End Function

    ''' <summary>
    ''' The cached password is stored encrypted. decryptPassword decides whether it is decrypted
    ''' before the main overload, which encrypts whatever it receives, so False stores the already
    ''' encrypted text encrypted again. The mode comes from the cached IsDisconnectedLogin.
    ''' </summary>
    Public Function SaveUserApplicationSettings(ByVal item As cStaffClinics, ByVal decryptPassword As Boolean) As Boolean
        Dim appSetting As cUserApplicationSettings = _authenticationService.GetAppSettings()
        Dim decryptedPassword As String
        decryptedPassword = appSetting.Password
        If decryptPassword Then
            Dim cryptTool As New CryptTool
            decryptedPassword = cryptTool.Decrypt(decryptedPassword)
        End If
        Return SaveUserApplicationSettings(appSetting.UserID, decryptedPassword, item, Not appSetting.IsDisconnectedLogin)
    End Function

    ''' <summary>
    ''' Same as the overload above, with the password always decrypted first.
    ''' </summary>
    Public Function SaveUserApplicationSettings(ByVal item As cStaffClinics) As Boolean
        Dim appSetting As cUserApplicationSettings = _authenticationService.GetAppSettings()
        Return SaveUserApplicationSettings(appSetting.UserID, New CryptTool().Decrypt(appSetting.Password), item, Not appSetting.IsDisconnectedLogin)
    End Function

    ''' <summary>
    ''' EnsurePasswordStrength reads the same cache entry and reports failure when it is missing.
    ''' </summary>
    Public Function IsSystemParametersAvailable() As Boolean
        Return (CacheFactory.GetCacheManager("PasswordParams").GetData("Data") IsNot Nothing)

    End Function
    ''' <summary>
    ''' True only when a disconnected server name is cached together with a nonzero synchronized
    ''' agency. The clinic number is not checked.
    ''' </summary>
    Public Function IsNDTAvailable() As Boolean

        Dim retValue As Boolean = False
        Dim appSettings As cApplicationSettings = Nothing
        Dim obj As Object = CacheFactory.GetCacheManager("AppSettings").GetData("Data")
        If obj IsNot Nothing Then
            appSettings = CType(obj, cApplicationSettings)
            If appSettings IsNot Nothing Then
                If (Not String.IsNullOrEmpty(appSettings.DisconnectedServer)) AndAlso _
                    (appSettings.SynchFFLAId <> 0) Then
                    retValue = True
                End If
            End If
        End If

        Return retValue


    End Function

    ''' <summary>
    ''' Clears the loaded clinics and disables login and password change, so the user must
    ''' authenticate again. clearFields also asks the view to empty its input fields.
    ''' </summary>
    Public Sub ResetLogin(ByVal message As String, ByVal clearFields As Boolean)
        _loginEntity = Nothing
        View.BindData()
        View.AdjustChangePasswordPanel()
        View.EnableChangePasswordLink(False)
        View.EnableLoginButton(False)
        If clearFields = True Then
            View.ClearFields()
        End If


        View.ShowMessage(message)

    End Sub

    Public Sub ResetLogin(ByVal message As String)
        ResetLogin(message, False)

    End Sub

    ''' <summary>
    ''' Returns True for any code outside -8 to -1; each code in that range maps to a message shown
    ''' on the view. The function name serves as the result variable, so it is False unless a branch
    ''' sets it. Any exception shows a generic message and returns False.
    ''' </summary>
    Public Function ChangePassword(ByVal userName As String, ByVal password As String, ByVal newPassword As String) As Boolean
        Try
            Dim loginUserResult As Integer = _securityService.ChangePassword(userName, password, newPassword)


            Dim msg As String = String.Empty

            Select Case loginUserResult
                Case -2
                    ChangePassword = False
                    msg = "Could not authenticate the Credentials entered, please try again."
                Case -1
                    ChangePassword = False
                    msg = "Credentials entered are invalid"
                Case -3
                    ChangePassword = False
                    msg = "User ID is not a valid WIC user ID"
                Case -4
                    ChangePassword = False
                    msg = "User ID is deactivated"
                Case -5
                    ChangePassword = False
                    msg = "Password is locked"
                Case -6
                    ChangePassword = False
                    msg = "Cannot change Password at this time"
                Case -7
                    ChangePassword = False
                    msg = "Password is expired"
                Case -8
                    ChangePassword = False
                    msg = "Password cannot be reset to the current and the last three passwords"
                Case Else
                    ChangePassword = True

            End Select
            If Not ChangePassword Then
                View.ShowMessage(msg)
            End If


        Catch ex As Exception
            View.ShowMessage("Could not complete the change of Password")
            ChangePassword = False
        End Try
    End Function

    ''' <summary>
    ''' Returns "Ready" or a message for the view, and does work only when the view reports an NDT
    ''' connection. The service is called only when this machine is the cached disconnected server,
    ''' a key is entered and the agency and clinic match the synchronized ones; a different agency
    ''' or clinic leaves "Ready".
    ''' </summary>
    Public Function UnlockClinic(ByVal ffAgencyId As Int16, ByVal ffClinicId As Integer) As String
        Dim result As String = "Ready"
        If View.IsConnectedNDT Then
            Dim appSettings As cApplicationSettings = Nothing

            Dim obj As Object = CacheFactory.GetCacheManager("AppSettings").GetData("Data")

            If obj IsNot Nothing Then
                appSettings = CType(obj, cApplicationSettings)

                If appSettings IsNot Nothing Then
                    ' DisconnectedServer must not be Nothing here, because Trim is called on it.
                    ' On another machine neither branch matches and "Ready" is returned.
                    If (appSettings.DisconnectedServer.Trim.Equals(System.Environment.MachineName.Trim, StringComparison.CurrentCultureIgnoreCase) AndAlso (Not String.IsNullOrEmpty(appSettings.Key))) Then
                        If appSettings.SynchFFLAId = ffAgencyId AndAlso appSettings.SynchFFClinicId = ffClinicId Then

                            ' The clinic is unlocked and then locked again with the same key. A
                            ' non-blank reply from either call is returned as the message, and the
                            ' lock is attempted only after a blank unlock reply.
                            result = _securityService.UnlockCinic(appSettings.Key, ffAgencyId, ffClinicId)
                            If String.IsNullOrWhiteSpace(result) Then
                                result = _securityService.LockCinic(appSettings.Key, ffAgencyId, ffClinicId)
                                If String.IsNullOrWhiteSpace(result) Then
                                    result = "Ready"
                                    ' Clearing the key means a later call on this machine takes
                                    ' the "Authorization key is not entered" branch until a new
                                    ' key is stored.
                                    appSettings.Key = String.Empty
                                End If
                            End If


                        End If

                    ElseIf (appSettings.DisconnectedServer.Trim.Equals(System.Environment.MachineName.Trim, StringComparison.CurrentCultureIgnoreCase) AndAlso String.IsNullOrEmpty(appSettings.Key)) Then

                        result = "Authorization key is not entered"

                    End If


                Else
                    ' Both missing-settings cases return the same message.
                    result = "NDT Server information is missing – Please click Application Settings icon to establish."

                End If
            Else
                result = "NDT Server information is missing – Please click Application Settings icon to establish."
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Checks the trimmed password against the cached limits and shows at most one message. The
    ''' dictionary must hold all six "System.Password..." keys, or the lookup throws. With a minimum
    ''' of 1 of each kind, "Ab1!" counts upper 1, lower 1, numeral 1 and special 1 and passes.
    ''' </summary>
    Public Function EnsurePasswordStrength(ByVal password As String) As Boolean
        Dim isStrong As Boolean = True

        ' Read from Cache.  
        Dim passwordconfigSettings As Dictionary(Of String, Int32)
        Dim obj As Object = CacheFactory.GetCacheManager("PasswordParams").GetData("Data")
        If Not obj Is Nothing Then
            ' Convert the object to a dictionary.
            passwordconfigSettings = CType(obj, Dictionary(Of String, Int32))
            Dim minChar As Int32 = passwordconfigSettings("System.PasswordMinimumNumberofCharacters")
            Dim maxChar As Int32 = passwordconfigSettings("System.PasswordMaximumNumberofCharacters")
            Dim minLower As Int32 = passwordconfigSettings("System.PasswordMinimumNumberofLowerCharacters")
            Dim minUpper As Int32 = passwordconfigSettings("System.PasswordMinimumNumberofUpperCharacters")
            Dim minSChar As Int32 = passwordconfigSettings("System.PasswordMinimumNumberofSpecialCharacters")
            Dim minNum As Int32 = passwordconfigSettings("System.PasswordMinimumNumberofNumericCharacters")
            ' Enforce maximum and minimum length
            If (password.Trim().Length >= minChar And password.Trim().Length <= maxChar) Then
                Dim upper As Int32 = 0
                Dim lower As Int32 = 0
                Dim special As Int32 = 0
                Dim numeral As Int32 = 0

                For i As Int32 = 0 To password.Trim().Length - 1

                    ' Only ASCII letters and digits are classified by code point. Inner spaces,
                    ' accented letters and any other character count as special.
                    Select Case Convert.ToInt32(password.Trim().Chars(i))

                        Case 65 To 90
                            upper += 1

                        Case 97 To 122
                            lower += 1

                        Case 48 To 57
                            numeral += 1

                        Case Else
                            special += 1

                    End Select

                Next

                ' Compare with the minimumchars from the settings
                Select Case True

                    ' Select Case True reports only the first unmet minimum, checked in the order
                    ' upper, lower, numeric, special.
                    Case (upper < minUpper)
                        isStrong = False
                        View.ShowMessage([String].Format("Password must have a minimum of {0} upper case character(s)", minUpper.ToString()))
                    Case (lower < minLower)
                        isStrong = False
                        View.ShowMessage([String].Format("Password must have a minimum of {0} lower case character(s)", minLower.ToString()))
                    Case (numeral < minNum)
                        isStrong = False
                        View.ShowMessage([String].Format("Password must have a minimum of {0} numeric character(s)", minNum.ToString()))
                    Case (special < minSChar)
                        isStrong = False
                        View.ShowMessage([String].Format("Password must have a minimum of {0} special character(s)", minSChar.ToString()))
                End Select

            Else
                isStrong = False
                View.ShowMessage([String].Format("Password must be a minimum of {0} and a maximum of {1} character(s)", minChar.ToString(), maxChar.ToString()))

            End If
        Else

            isStrong = False
            View.ShowMessage("Unable to read password parameters")


        End If
        Return isStrong

    End Function

    ''' <summary>
    ''' This getter and the two below default to True when no settings are cached.
    ''' </summary>
    Public Function GetNDTConnected() As Boolean
        Dim isConnected As Boolean = True
        Dim appSettings As cUserApplicationSettings = GetUserApplicationSettings()
        If appSettings IsNot Nothing Then
            isConnected = appSettings.ConnecetdNDT
        End If
        Return isConnected
    End Function
    Public Function GetCurrentConnectionMode() As Boolean
        Dim isConnected As Boolean = True
        Dim appSettings As cApplicationSettings = GetApplicationSettings()
        If appSettings IsNot Nothing Then
            isConnected = appSettings.Connected
        End If
        Return isConnected
    End Function

    ''' <summary>
    ''' Returns the inverse of the cached IsDisconnectedLogin, which is the mode of the last login
    ''' rather than the configured mode GetCurrentConnectionMode returns.
    ''' </summary>
    Public Function GetCurrentConnectionMethod() As Boolean

        Dim isConnected As Boolean = True
        Dim appSettings As cUserApplicationSettings = GetUserApplicationSettings()
        If appSettings IsNot Nothing Then
            isConnected = Not appSettings.IsDisconnectedLogin
        End If
        Return isConnected
    End Function
    Public Function GetApplicationSettings() As cApplicationSettings
        Dim appSettings As cApplicationSettings = Nothing
        '' Read the application settings from the cache.
        Dim obj As Object = CacheFactory.GetCacheManager("AppSettings").GetData("Data")
        If obj IsNot Nothing Then
            appSettings = CType(obj, cApplicationSettings)
        End If
        Return appSettings


    End Function
    ''' <summary>
    ''' Flush removes every item in the "AppSettings" cache manager, not only "Data", before the new
    ''' settings are added.
    ''' </summary>
    Public Sub SaveAppSettings(ByVal applicationSettings As cApplicationSettings)
        Dim appSettingsCache As ICacheManager
        appSettingsCache = CacheFactory.GetCacheManager("AppSettings")
        If (appSettingsCache.Contains("Data")) Then
            appSettingsCache.Flush()
        End If
        appSettingsCache.Add("Data", applicationSettings)
    End Sub


    Public Function GetUserApplicationSettings() As cUserApplicationSettings
        Return _authenticationService.GetAppSettings()
    End Function


    ''' <summary>
    ''' Decides whether the user may enter the chosen clinic, then caches user settings, saves a new
    ''' active session and publishes its ID. For example, a clinic with no DisconnectedClinicIn,
    ''' AllowLogonIn False and NDTComputerNm "PC1" is allowed on machine "pc1", since the names are
    ''' trimmed and compared in lower case.
    ''' </summary>
    Public Function SaveUserApplicationSettings(ByVal userName As String, ByVal password As String, ByVal item As cStaffClinics, ByVal connected As Boolean) As Boolean
        Dim retValue As Boolean = False
        Dim cryptTool As New CryptTool

        ' Check for NDT connected clinic to ensure that you have the correct clinic in Disconnected mode before you logon
        Try
            ' A clinic flagged disconnected is always allowed. Any other clinic needs AllowLogonIn
            ' or a matching NDT computer name.
            If (Not item.DisconnectedClinicIn.HasValue OrElse Not item.DisconnectedClinicIn.Value) Then

                If (item.AllowLogonIn) Then
                    retValue = True
                ElseIf (item.NDTComputerNm IsNot Nothing AndAlso item.NDTComputerNm.Trim().ToLower().Equals(System.Environment.MachineName.Trim().ToLower())) Then
                    retValue = True
                End If

            Else
                retValue = True
            End If

            '' Save the current active session info into Active session.
            If retValue = True Then
                ' Check for Connected status and update the session information.
                If _workitem.RootWorkItem.Items.Contains("SessionID") Then
                    ' The earlier session is deactivated before a new ID replaces it under
                    ' "SessionID", so the service does not keep it active.
                    _securityService.DeactivateSession()
                End If
                ' Generate a new sessionID 
                Dim sessionID As Guid = System.Guid.NewGuid

                'Save in cache
                Dim usrAppSettings As New cUserApplicationSettings
                usrAppSettings.ClinicID = item.Cln_ID
                usrAppSettings.LAID = item.LA_ID
                usrAppSettings.ClinicName = item.ClinicName
                usrAppSettings.FFClinicID = item.FFClinicID
                usrAppSettings.FFLocalAgencyID = item.FFLocalAgencyID
                usrAppSettings.SessionID = sessionID
                usrAppSettings.StfpID = item.StfP_ID
                usrAppSettings.UserID = userName
                usrAppSettings.IsDisconnectedLogin = Not connected
                usrAppSettings.ConnecetdNDT = Me.View.IsConnectedNDT
                ' _loginEntity must be set, normally by Authenticate; when it is Nothing this line
                ' throws, and the general handler shows "Unable to logon to the application".
                usrAppSettings.VersionNo = _loginEntity.VersionNr
                usrAppSettings.Password = cryptTool.Encrypt(password)
                ' The user settings are cached before the session is saved, so if saving the
                ' session fails they are already updated while "SessionID" still holds the old ID.
                _authenticationService.CacheAppSettings(usrAppSettings)

                Dim activeSessionDataset As New cActiveSessionDatasetEntity
                Dim appSess As New cActiveSession()
                appSess.ID = sessionID
                appSess.Cln_ID = item.Cln_ID
                appSess.InsertDt = DateTime.UtcNow
                appSess.ModifyDt = DateTime.UtcNow
                appSess.Status = "A"

                appSess.StfP_ID = item.StfP_ID

                activeSessionDataset.cActiveSessionList.Add(appSess)
                Dim activeSessionDatasetTranslator As New ActiveSessionDatasetTranslator
                Dim activeSessionTranslator As New ActiveSessionTranslator
                _translator.RegisterEntityTranslator(activeSessionDatasetTranslator)
                _translator.RegisterEntityTranslator(activeSessionTranslator)
                ' The client dataset is turned into the server entity with two translators
                ' registered only for this call.
                _securityService.SaveActiveSession(_translator.Translate(Of TALMEBEX.Services.Security.BusinessObjects.ActiveSessionDatasetEntity)(activeSessionDataset))
                _translator.RemoveEntityTranslator(activeSessionDatasetTranslator)
                _translator.RemoveEntityTranslator(activeSessionTranslator)

                If _workitem.RootWorkItem.Items.Contains("SessionID") Then
                    _workitem.RootWorkItem.Items.Remove(_workitem.RootWorkItem.Items("SessionID"))
                End If
                _workitem.RootWorkItem.Items.Add(sessionID, "SessionID")

            ElseIf View.IsConnectedNDT = False Then
                ' The rejection message depends on whether the view is on an NDT connection.
                View.ShowMessage([String].Format("Logging into Clinic {0} - {1} is not allowed at this time, please try later or switch to NDT", item.FFLocalAgencyID.ToString(), item.FFClinicID.ToString()))
            Else
                View.ShowMessage([String].Format("Logging into Clinic {0} - {1} in NDT is not allowed at this time.", item.FFLocalAgencyID.ToString(), item.FFClinicID.ToString()))
            End If
        Catch ex As EndpointNotFoundException

            View.ShowMessage("Security Service is not available")

            retValue = False
        Catch ex As Exception

            View.ShowMessage("Unable to logon to the application")
            retValue = False
        End Try

        Return retValue

    End Function


    Public Function GetMode(ByVal connected As Boolean) As Boolean
        Dim retValue As Boolean = connected

        Dim obj As Object = CacheFactory.GetCacheManager("AppSettings").GetData("Data")

        If obj IsNot Nothing Then
            ' The cached object is cast directly, so it must be a cApplicationSettings.
            retValue = CType(obj, cApplicationSettings).Connected
        End If

        '' Set the view.
        View.SetMode(retValue)

        Return retValue


    End Function
    ''' <summary>
    ''' Reconciles the cached application settings with app.config and returns the resulting mode. A
    ''' missing "Connected" key or the value "1" means connected, and any other value such as "0"
    ''' means disconnected. Only in disconnected mode are LocalServer, LA and Clinic read, and
    ''' Convert throws when LA or Clinic is not a number in range.
    ''' </summary>
    Public Function SetApplicationSettingsAndAppConfig() As Boolean
        ' Get the settings from the app.config file
        Dim connected As Boolean = (ConfigurationManager.AppSettings("Connected") Is Nothing OrElse ConfigurationManager.AppSettings("Connected").Equals("1"))

        Dim localServer As String = String.Empty

        If Not connected AndAlso ConfigurationManager.AppSettings("LocalServer") IsNot Nothing Then
            localServer = ConfigurationManager.AppSettings("LocalServer")

        End If
        Dim localAgency As Int16 = 0
        If Not connected AndAlso ConfigurationManager.AppSettings("LA") IsNot Nothing Then
            localAgency = Convert.ToInt16(ConfigurationManager.AppSettings("LA"))

        End If

        Dim clinic As Integer = 0
        If Not connected AndAlso ConfigurationManager.AppSettings("Clinic") IsNot Nothing Then
            clinic = Convert.ToInt32(ConfigurationManager.AppSettings("Clinic"))
        End If

        ' Get the cache entry.
        Dim appSettings As cApplicationSettings

        Dim cacheMgr As ICacheManager
        Try
            cacheMgr = CacheFactory.GetCacheManager("AppSettings")
        Catch ex As Exception
            ' This could occur if someone deleted the isolated storage for the cache.
            ' So reset it.
            Dim isolatedCache As New IsolatedStorageBackingStore("AppSettings")
            ' Flushing the isolated storage store empties the "AppSettings" cache, so the retry
            ' below starts from no cached settings.
            isolatedCache.Flush()

            ' And get a correct cache.
            cacheMgr = CacheFactory.GetCacheManager("AppSettings")

        End Try


        '' Read the cache.
        Dim saved As Boolean = False
        Dim cahceObj = cacheMgr.GetData("Data")
        If cahceObj IsNot Nothing Then

            appSettings = CType(cahceObj, cApplicationSettings)
            ' Compare with the App.config settings

            If Not appSettings.Connected Then
                '' If connected is false, then we either migrated from .150 - .155 or there are new configurations
                '' to be set.
                If String.IsNullOrEmpty(appSettings.DisconnectedServer) Then
                    ' Only empty or zero fields are filled from app.config, so values already set
                    ' in the application win over the config file.
                    appSettings.DisconnectedServer = localServer
                    saved = True

                End If
                If appSettings.SynchFFLAId = 0 Then
                    appSettings.SynchFFLAId = localAgency
                    saved = True
                End If
                If appSettings.SynchFFClinicId = 0 Then
                    appSettings.SynchFFClinicId = clinic
                    saved = True
                End If
            End If

            ' The stored version is compared, ignoring case, against the running product version
            ' and rewritten on any difference. This also sets saved, which forces the connection
            ' strings to be rewritten in disconnected mode.
            If String.IsNullOrWhiteSpace(appSettings.VersionNr) OrElse String.Compare(appSettings.VersionNr.Trim(), Application.ProductVersion.Trim(), True) <> 0 Then
                appSettings.VersionNr = Application.ProductVersion.Trim()
                saved = True

            End If


            If saved Then
                ' Save the App Settings if we add a new macine name or other configuraiton 
                ' setting.

                If cacheMgr.Contains("Data") Then
                    ' Flush clears the whole cache before the updated object is added back under
                    ' "Data".
                    cacheMgr.Flush()
                End If
                cacheMgr.Add("Data", appSettings)


            End If

        Else

            ' First run: the settings are built only from app.config, and saved is set so that
            ' disconnected mode rewrites the connection strings at once.
            saved = True
            appSettings = New cApplicationSettings()
            appSettings.Connected = connected
            appSettings.DisconnectedServer = localServer
            appSettings.SynchFFClinicId = clinic
            appSettings.SynchFFLAId = localAgency
            appSettings.VersionNr = Application.ProductVersion.Trim
            cacheMgr.Add("Data", appSettings)

        End If

        '' If this is disconnected connection then chage the connection strings .
        If Not appSettings.Connected Then
            '' If saved flag is true, then change the connection strings.
            If saved Then

                ' Connection strings are rewritten only when the cached settings were created or
                ' changed, so an unchanged disconnected start leaves the config file alone.
                ChangeConnectionStrings(appSettings.DisconnectedServer, appSettings.SynchFFLAId, appSettings.SynchFFClinicId)

            End If
        End If


        ' Connected mode leaves the connection strings unchanged here.
        Return appSettings.Connected

    End Function

    ''' <summary>
    ''' Rewrites, in the executable's config file, each connection string whose name starts with
    ''' "TALMEBEX" or ends with "Entities". Each segment is expected in the "Data Source=...;Initial
    ''' Catalog=..." order.
    ''' </summary>
    Public Sub ChangeConnectionStrings(ByVal serverName As String, ByVal localAgencyNumber As Short, ByVal clinicNumber As Integer)

        '' Read the Connection strings in the App.config file.
        If serverName Is Nothing OrElse serverName.Trim.Equals(String.Empty) Then
            ' An empty or blank server name becomes ".", which SQL Server connection strings read
            ' as the local server.
            serverName = "."
        End If
        Dim item As String = String.Empty
        Dim crpt As New CryptTool
        Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        For Each itm As ConnectionStringSettings In config.ConnectionStrings.ConnectionStrings
            If (itm.Name.StartsWith("TALMEBEX", StringComparison.CurrentCultureIgnoreCase)) Then

                item = itm.ConnectionString
                ''Connection is like Data Source=localhost;Initial Catalog=WIC_01_001;Integrated Security=True
                Dim connectionStrings() As String = item.Split(";"c)
                ' With a nonzero agency the whole string is replaced by the one CryptTool builds
                ' from the server, the catalog segment and the agency and clinic numbers.
                If (localAgencyNumber <> 0) Then
                    Dim connectionStr As String
                    ' The second segment must exist, so a string without a semicolon throws here.
                    ' When that segment is not an Initial Catalog, a fixed default catalog is used
                    ' instead.
                    connectionStr = connectionStrings(1)
                    If Not connectionStr.StartsWith("Initial Catalog", StringComparison.CurrentCultureIgnoreCase) Then
                        connectionStr = "Initial Catalog=WIC"
                    End If
                    item = crpt.GetAutoGeneratedWICConnectSting(serverName.Trim, connectionStr, localAgencyNumber, clinicNumber)
                Else
                    ' Data Source=localhost
                    Dim connectionStr As String = connectionStrings(0)
                    If connectionStr.StartsWith("Data Source", StringComparison.CurrentCultureIgnoreCase) Then

                        ' The server is the text between the first '=' and the first '\'. For
                        ' example, "Data Source=OLDPC\SQLEXPRESS" yields "OLDPC", so the named
                        ' instance is kept. Without a backslash it is the text after the '='.
                        Dim posEq As Int32 = connectionStr.IndexOf("="c)
                        Dim posBs As Int32 = connectionStr.IndexOf("\"c)
                        If posBs < 0 Then posBs = connectionStr.Length
                        Dim server As String = connectionStr.Substring(posEq + 1, posBs - posEq - 1)
                        ' Replace changes every occurrence of the old server text in the string.
                        ' For example, "Data Source=OLDPC;Initial Catalog=X" with serverName
                        ' "NEWPC" becomes "Data Source=NEWPC;Initial Catalog=X". When the first
                        ' segment is not Data Source, the string is left unchanged.
                        item = item.Replace(server, serverName)
                    End If

                End If


                itm.ConnectionString = item

                connectionStrings = Nothing

            End If

            ' The name tests are independent, so a name that starts with "TALMEBEX" and ends with
            ' "Entities" is rewritten twice.
            If (itm.Name.EndsWith("Entities", StringComparison.CurrentCultureIgnoreCase)) Then
                item = itm.ConnectionString
                ''Connection is like Data Source=localhost\;Initial Catalog=WIC_01_001;Integrated Security=True;multipleactiveresultsets=true;integrated security=SSPI"
                Dim dataSourceStart As Int32 = item.IndexOf("data source", StringComparison.CurrentCultureIgnoreCase)
                Dim dataSourceEnd As Int32 = item.IndexOf(";multipleactiveresultsets", StringComparison.CurrentCultureIgnoreCase)
                Dim dataSourcePart As String = item.Substring(dataSourceStart, dataSourceEnd - dataSourceStart)
                Dim connectionStr As String = String.Empty
                Dim connectionStrings() As String = dataSourcePart.Split(";"c)
                ' The same two rules as above are applied to the extracted part: a nonzero agency
                ' rebuilds it with CryptTool, otherwise only the server name is swapped.
                If (localAgencyNumber <> 0) Then
                    Dim conStr As String
                    conStr = connectionStrings(1)
                    If Not conStr.StartsWith("Initial Catalog", StringComparison.CurrentCultureIgnoreCase) Then
                        conStr = "Initial Catalog=WIC"
                    End If
                    connectionStr = crpt.GetAutoGeneratedWICConnectSting(serverName.Trim, conStr, localAgencyNumber, clinicNumber)
                    item = item.Replace(dataSourcePart, connectionStr)
                Else


                    'Data Source=localhost=WIC_01_001;Integrated Security=True;
                    Dim conStr As String = connectionStrings(0)
                    If conStr.StartsWith("Data Source", StringComparison.CurrentCultureIgnoreCase) Then

                        Dim posEq As Int32 = conStr.IndexOf("="c)
                        Dim posBs As Int32 = conStr.IndexOf("\"c)
                        If posBs < 0 Then posBs = conStr.Length
                        Dim server As String = conStr.Substring(posEq + 1, posBs - posEq - 1)
                        connectionStr = dataSourcePart.Replace(server, serverName)
                        item = item.Replace(dataSourcePart, connectionStr)
                    End If


                End If
                itm.ConnectionString = item
                connectionStrings = Nothing

            End If


        Next
        ' forceSaveAll True writes the file even if no change is detected. RefreshSection makes
        ' later ConfigurationManager reads see the new strings instead of the section already
        ' loaded.
        config.Save(ConfigurationSaveMode.Minimal, True)
        ConfigurationManager.RefreshSection("connectionStrings")

    End Sub

    Public ReadOnly Property ApplicationSettingsData() As cApplicationSettings
        Get
            Return _appSettings
        End Get
    End Property

    Public ReadOnly Property SyncConfig() As Dictionary(Of String, Int32)
        Get
            Return _syncConfig
        End Get
    End Property
    ''' <summary>
    ''' Loads the cached settings into _appSettings, snapshots mode, server, agency and clinic for
    ''' SaveAppConfigFile, reloads the sync config values, and then asks the view to bind them.
    ''' Without cached settings the snapshot defaults to connected, no server and zero IDs.
    ''' </summary>
    Public Sub ShowApplicationSettings()
        ' Get the application settings via the service.
        _appSettings = GetApplicationSettings()
        If (_appSettings IsNot Nothing) Then

            _prevMode = _appSettings.Connected
            _prevServer = _appSettings.DisconnectedServer
            _prevLaId = _appSettings.SynchFFLAId
            _prevClinicId = _appSettings.SynchFFClinicId
        Else
            ' Say connected =true- Defaults to Connected.
            _prevMode = True
            _prevServer = String.Empty
            _prevLaId = 0
            _prevClinicId = 0

        End If

        ReadSyncConfigFile()

        ' Set the view according to the configurations
        View.BindApplicationSettingsData()
    End Sub

    ''' <summary>
    ''' In connected mode, settings with agency 0 change nothing. With both an agency and a clinic,
    ''' the strings target that clinic if it is not disconnected or has a separate snapshot;
    ''' otherwise clinic 0 is passed so they target the whole agency. For example, a disconnected
    ''' clinic 12 of agency 5 without a separate snapshot is written as agency 5, clinic 0.
    ''' </summary>
    Public Sub SaveAppConfigFile(ByVal appSetting As cApplicationSettings)
        If appSetting.Connected Then
            If appSetting.SynchFFLAId <> 0 Then

                If appSetting.SynchFFClinicId <> 0 Then
                    ' GetClinic searches only the clinics cached by the authentication service, so
                    ' this branch needs a prior login.
                    Dim clinic As cStaffClinics = GetClinic(appSetting.SynchClinic)
                    If clinic IsNot Nothing Then
                        If (Not clinic.DisconnectedClinicIn.HasValue OrElse Not clinic.DisconnectedClinicIn.Value OrElse clinic.SeparateSnapshotIn) Then
                            ChangeConnectionStrings(appSetting.DisconnectedServer, appSetting.SynchFFLAId, appSetting.SynchFFClinicId)
                        Else
                            ChangeConnectionStrings(appSetting.DisconnectedServer, appSetting.SynchFFLAId, 0)
                        End If

                    Else
                        View.ShowMessage("Clinic selected is not recognized")

                    End If
                Else
                    ChangeConnectionStrings(appSetting.DisconnectedServer, appSetting.SynchFFLAId, appSetting.SynchFFClinicId)

                End If

            End If

        Else
            '' Connected is false.
            'If anything changed then, set the local server and snapshot db.
            If _prevServer <> appSetting.DisconnectedServer OrElse _prevLaId <> appSetting.SynchFFLAId OrElse _prevClinicId <> appSetting.SynchFFClinicId Then
                ' In disconnected mode the strings are rewritten only when server, agency or
                ' clinic differs from the snapshot. Zero IDs are first filled from the app.config
                ' LA and Clinic keys, and those values are written back onto appSetting as well.
                If (appSetting.SynchFFLAId = 0) Then
                    If (ConfigurationManager.AppSettings("LA") IsNot Nothing) Then
                        appSetting.SynchFFLAId = Convert.ToInt16(ConfigurationManager.AppSettings("LA"))
                    End If
                End If

                If (appSetting.SynchFFClinicId = 0) Then
                    If (ConfigurationManager.AppSettings("Clinic") IsNot Nothing) Then
                        appSetting.SynchFFClinicId = Convert.ToInt32(ConfigurationManager.AppSettings("Clinic"))
                    End If
                End If

                ChangeConnectionStrings(appSetting.DisconnectedServer, appSetting.SynchFFLAId, appSetting.SynchFFClinicId)

            End If

        End If

    End Sub
    ''' <summary>
    ''' The relative file name resolves against the current working directory. With XmlResolver set
    ''' to Nothing, loading does not fetch external resources. A missing file leaves _syncConfig
    ''' empty; other errors are rethrown, including a missing appSettings element, which makes the
    ''' chained SelectSingleNode throw.
    ''' </summary>
    Private Sub ReadSyncConfigFile()
        ' MPSCWIC.SynchronizationClient.Startup.exe.config
        Dim path As String = "MPSCWIC.SynchronizationClient.Startup.exe.config"

        Dim xmlDoc As New XmlDocument()
        xmlDoc.XmlResolver = Nothing

        If (_syncConfig IsNot Nothing) Then
            _syncConfig.Clear()
        End If
        Try

            xmlDoc.Load(path)
            Dim backupTimeoutNode As XmlNode = xmlDoc.SelectSingleNode("//configuration/appSettings").SelectSingleNode("add[@key='DBBackupTimeout']")
            If (backupTimeoutNode IsNot Nothing) Then
                Dim result As Integer = 0
                ' A value that is not an integer falls back to the default below, but a missing
                ' value attribute throws instead.
                If Integer.TryParse(backupTimeoutNode.Attributes("value").InnerText, result) = False Then
                    ''Set Default to 180 minutes
                    result = 180
                End If
                _syncConfig.Add("DBBackupTimeout", result)
            End If

            ' Only the first add element under connectionManagement is read and, in
            ' SaveSyncConfigFile, written.
            Dim maxConnectionNode As XmlNode = xmlDoc.SelectSingleNode("//configuration/system.net/connectionManagement/add")
            If (maxConnectionNode IsNot Nothing) Then
                Dim result As Integer = 0
                If Integer.TryParse(maxConnectionNode.Attributes("maxconnection").InnerText, result) = False Then
                    ''Set Default to 10 connections
                    result = 10
                End If
                _syncConfig.Add("maxconnection", result)

            End If
        Catch ex As IO.FileNotFoundException

        Catch ex As Exception
            Throw
        End Try


    End Sub

    ''' <summary>
    ''' A zero argument means leave that setting unchanged, and when both are zero the file is not
    ''' opened. Missing nodes are skipped, and a missing file is ignored.
    ''' </summary>
    Public Sub SaveSyncConfigFile(ByVal timeout As Int32, ByVal connection As Int32)
        If (timeout <> 0 OrElse connection <> 0) Then
            Dim path As String = "MPSCWIC.SynchronizationClient.Startup.exe.config"
            Dim xmlDoc As New XmlDocument()
            xmlDoc.XmlResolver = Nothing
            Try
                xmlDoc.Load(path)
                Dim backupTimeoutNode As XmlNode = xmlDoc.SelectSingleNode("//configuration/appSettings").SelectSingleNode("add[@key='DBBackupTimeout']")
                If (backupTimeoutNode IsNot Nothing AndAlso timeout <> 0) Then
                    backupTimeoutNode.Attributes("value").InnerText = timeout.ToString
                End If

                Dim maxConnectionNode As XmlNode = xmlDoc.SelectSingleNode("//configuration/system.net/connectionManagement/add")
                If (maxConnectionNode IsNot Nothing AndAlso connection <> 0) Then
                    maxConnectionNode.Attributes("maxconnection").InnerText = connection.ToString
                End If
                ' The whole document is written back, even when neither node was found.
                xmlDoc.Save(path)
            Catch ex As IO.FileNotFoundException

            Catch ex As Exception
                Throw
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Builds agency and clinic lists for selection. The result starts with a blank agency whose
    ''' only clinic is blank, and each agency taken from the cached clinics also starts with a blank
    ''' clinic. When no clinics are cached, only the blank agency is returned.
    ''' </summary>
    Public Function GetStaffClinics(ByVal connectedMode As Boolean) As ClientList(Of cStaffLocalAgency)
        Dim retValue As New ClientList(Of cStaffLocalAgency)
        Dim item As New cStaffLocalAgency
        item.ID = Guid.Empty
        item.FFAgencyId = CShort(0)
        item.Name = String.Empty
        retValue.Add(item)

        Dim itemC As New cStaffClinics
        itemC.ID = Guid.Empty
        itemC.NDTComputerNm = String.Empty
        itemC.FFClinicID = 0
        itemC.FFLocalAgencyID = CShort(0)
        itemC.Name = String.Empty
        itemC.LA_ID = item.ID


        item.Clinics.Add(itemC)


        Dim staffC As cLoginDatasetEntity = _authenticationService.GetStaffClinics()
        If staffC IsNot Nothing Then


            ''Create the list of LAs
            Dim dict As New Dictionary(Of Guid, cStaffLocalAgency)
            For Each itm As cStaffClinics In staffC.cStaffClinicsList
                ' dict groups clinics by LA_ID, so each agency is added once, in the order it is
                ' first seen, and later clinics join the existing entry.
                If Not dict.ContainsKey(itm.LA_ID) Then
                    ' Create a new Local agency and add the clinic
                    item = New cStaffLocalAgency()
                    item.ID = itm.LA_ID
                    item.FFAgencyId = itm.FFLocalAgencyID
                    item.Name = itm.LocalAgencyName
                    retValue.Add(item)

                    Dim itemClinic As New cStaffClinics
                    itemClinic.ID = Guid.Empty
                    itemClinic.NDTComputerNm = String.Empty
                    itemClinic.FFClinicID = 0
                    itemClinic.FFLocalAgencyID = CShort(0)
                    itemClinic.Name = String.Empty

                    itemClinic.LA_ID = item.ID
                    item.Clinics.Add(itemClinic)

                    dict.Add(itm.LA_ID, item)
                Else
                    item = dict(itm.LA_ID)
                End If


                ''Now see if the clinic can be added or not
                Dim allowClinic As Boolean = False
                ' Connected mode keeps clinics not flagged disconnected; disconnected mode keeps
                ' only flagged clinics that also have a separate snapshot. An agency is listed
                ' even when none of its clinics pass, leaving just its blank entry. For example,
                ' in disconnected mode a flagged clinic without a separate snapshot is dropped.
                If connectedMode Then
                    allowClinic = Not itm.DisconnectedClinicIn.HasValue OrElse Not itm.DisconnectedClinicIn.Value

                Else
                    allowClinic = (itm.DisconnectedClinicIn.HasValue AndAlso itm.DisconnectedClinicIn.Value) And itm.SeparateSnapshotIn
                End If

                If allowClinic Then
                    item.Clinics.Add(itm)
                End If

            Next

        End If
        Return retValue

    End Function


End Class

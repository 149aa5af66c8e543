Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.SecurityProxyService.Services
Imports TALMEBEX.Services.Stubs
Imports Xunit

''' <summary>What the shell's wait screen and mouse lock hear during a logon.</summary>
Public Class LogonListener
    Public ReadOnly Topics As New List(Of String)

    <EventSubscription("Login With SSO")> Public Sub OnLoginWithSSO(ByVal sender As Object, ByVal e As EventArgs)
        Topics.Add("Login With SSO")
    End Sub

    <EventSubscription("TempUnlockMouse")> Public Sub OnTempUnlock(ByVal sender As Object, ByVal e As EventArgs)
        Topics.Add("TempUnlockMouse")
    End Sub

    <EventSubscription("TempRelockMouse")> Public Sub OnTempRelock(ByVal sender As Object, ByVal e As EventArgs)
        Topics.Add("TempRelockMouse")
    End Sub
End Class

''' <summary>Token logon, logon again after a session time-out, single sign-on.</summary>
Public Class LogonAgainTests

    ''' <summary>The logon the registered IAuthenticationService shows, run with the steps.</summary>
    Private Shared Function Authenticate(ByVal root As Microsoft.Practices.CompositeUI.WorkItem, ByVal ParamArray steps() As Action(Of LoginForm)) As LogonDialog
        Dim dialog As New LogonDialog()
        ' Left open it is closed with OK: Cancel would end the test run.
        dialog.Run(Of LoginForm)(
            Function()
                root.Services.Get(Of IAuthenticationService)().Authenticate()
                Return DialogResult.None
            End Function, DialogResult.OK, steps)
        Return dialog
    End Function

    ''' <summary>With a token (UseToken = 1), the user ID, password and token log on.</summary>
    <Fact()>
    Public Sub TokenLogon()
        Dim root = ProgramStart.Services()
        Using form = root.SmartParts.AddNew(Of LoginForm)()
            form.Show()
            Dim code = LogonDialog.Presenter(form).Authenticate("token", "Token@123", True, "246810", True, "W")
            Assert.True(code > 0)
            Assert.Equal("Ready 2-201,2-202", LogonDialog.Status(form) & " " & LogonDialog.Clinics(form))
        End Using
    End Sub

    ''' <summary>
    ''' After a session time-out (SetForLoginAgain in the root work item) the logon keeps the
    ''' user, asks only the password, preselects the session's clinic and starts a new session.
    ''' </summary>
    <Fact()>
    Public Sub LogonAgainKeepsTheUserAndClinic()
        Dim root = ProgramStart.Services()
        Dim security = CType(root.Services.Get(Of ISecurityProxyService)(), SecurityService)
        LogonDialog.LogOn(root, "demo", "Demo@123", "2-201")
        Dim firstSession = root.Items("SessionID")
        Dim listener = root.Items.AddNew(Of LogonListener)()
        root.Items.Add(True, "SetForLoginAgain")
        Dim seen As New List(Of String)
        Authenticate(root, AddressOf LogonDialog.Activate,
            Sub(f)
                Dim user = ProgramStart.Field(Of TextBox)(f, "txtUserID")
                seen.Add(f.Text & "|" & user.Text & " " & user.ReadOnly)
                Dim password = ProgramStart.Field(Of TextBox)(f, "txtPassword")
                password.Text = "Demo@123"
                ProgramStart.PressKey(password, Keys.Tab)
                seen.Add(DirectCast(ProgramStart.Field(Of ComboBox)(f, "cboClinicList").SelectedItem, cStaffClinics).ClinicName)
                ProgramStart.Field(Of Button)(f, "btnLogon").PerformClick()
                seen.Add(f.Visible.ToString())
            End Sub)

        Assert.Equal({"Session Timeout - Relogon to TALMEBEX|demo True", "2-201 Harbor Clinic", "False"}, seen)
        Assert.Equal({"Login With SSO", "TempUnlockMouse", "TempRelockMouse"}, listener.Topics)
        Assert.False(root.Items.Contains("SetForLoginAgain"))
        Assert.NotEqual(firstSession, root.Items("SessionID"))
        Assert.Equal("I A", String.Join(" ", security.Sessions.Select(Function(s) s.Status)))
    End Sub

    ''' <summary>
    ''' Single sign-on (SSOLoginResult) logs the named user on to the first clinic without
    ''' asking; an unknown name leaves only the message and Cancel.
    ''' </summary>
    <Theory()>
    <InlineData("demo", Nothing)>
    <InlineData("nobody", "User ID is not a valid WIC user ID")>
    Public Sub SingleSignOn(ByVal user As String, ByVal refusal As String)
        Dim root = ProgramStart.Services()
        Dim seen As String = Nothing
        SSOLoginResult.LoginThruSSO = True
        SSOLoginResult.LoginName = user
        Try
            Authenticate(root, Sub(f) seen = f.Text & "|" & ProgramStart.Field(Of Label)(f, "lblMessage").Text & " " & ProgramStart.Field(Of Button)(f, "btnLogon").Visible)
        Finally
            SSOLoginResult.LoginThruSSO = False
            SSOLoginResult.LoginName = Nothing
        End Try

        Dim settings = CType(root.Services.Get(Of IAuthenticationService)(), AuthenticationService).GetAppSettings()
        If refusal Is Nothing Then
            Assert.Null(seen)
            Assert.Equal("demo 1-101 Main Street Clinic", settings.UserID & " " & settings.ClinicName)
            Assert.Equal(settings.SessionID, root.Items("SessionID"))
        Else
            Assert.Equal("Authorizing To Use TALMEBEX|" & refusal & " False", seen)
            Assert.Null(settings)
        End If
    End Sub

End Class

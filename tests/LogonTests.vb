Imports System.IO
Imports Microsoft.Practices.CompositeUI.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.SecurityProxyService.Services
Imports TALMEBEX.Services.Stubs
Imports Xunit

''' <summary>Log on.</summary>
Public Class LogonTests

    ''' <summary>
    ''' Empty password, wrong password, then Tab fills the active clinics; Logon saves the
    ''' session (encrypted password in the UserSetting cache, SaveActiveSession, SessionID), and so
    ''' does saving it again for a clinic from the cached settings.
    ''' </summary>
    <Fact()>
    Public Sub LogonFillsTheClinicsAndSavesTheSession()
        ' Services flushes the UserRole, UserSetting, AppSettings and PasswordParams caches before
        ' it builds a new root work item, so nothing cached by an earlier test is found here.
        Dim root = ProgramStart.Services()
        ' The cast to the concrete SecurityService exposes its Sessions list for the assertions
        ' below. It fails with InvalidCastException if the root registers another implementation.
        Dim security = CType(root.Services.Get(Of ISecurityProxyService)(), SecurityService)
        Dim seen As New List(Of String)
        ' Both are set in the second form callback and read only after Logon has returned and the
        ' dialog is gone.
        Dim presenter As LoginViewPresenter = Nothing, clinic As cStaffClinics = Nothing
        Dim result = New LogonDialog().Logon(root, AddressOf LogonDialog.Activate,
            Sub(f)
                LogonDialog.Enter(f, "demo", "")
                seen.Add(LogonDialog.Status(f))
                ' A wrong password gives the invalid-credentials status and an empty clinic list,
                ' so that entry in seen ends in a bare pipe.
                LogonDialog.Enter(f, "demo", "Wrong@1")
                seen.Add(LogonDialog.Status(f) & "|" & LogonDialog.Clinics(f))
                ' Only the right password fills the list: four clinics joined with commas.
                LogonDialog.Enter(f, "demo", "Demo@123")
                seen.Add(LogonDialog.Status(f) & "|" & LogonDialog.Clinics(f))
            End Sub,
            Sub(f)
                presenter = LogonDialog.Presenter(f)
                LogonDialog.LogOnTo(f, "2-201")
                ' The selected cStaffClinics is kept so the presenter can save the settings again
                ' for the same clinic after the dialog has closed.
                clinic = CType(ProgramStart.Field(Of ComboBox)(f, "cboClinicList").SelectedItem, cStaffClinics)
            End Sub)

        Assert.Equal(DialogResult.OK, result)
        Assert.Equal({"Enter User ID and Password", "Credentials entered are invalid|", "Ready|1-101,1-102,2-201,2-202"}, seen)
        Dim authentication = CType(root.Services.Get(Of IAuthenticationService)(), AuthenticationService)
        Dim settings = authentication.GetAppSettings()
        Assert.Equal("demo 2-201 Harbor Clinic", settings.UserID & " " & settings.ClinicName)
        ' The cached password must differ from the typed one yet decrypt back to it, so the
        ' settings hold it only in encrypted form.
        Assert.NotEqual("Demo@123", settings.Password)
        Assert.Equal("Demo@123", New CryptTool().Decrypt(settings.Password))
        ' Single throws unless exactly one session exists, so the empty and wrong attempts opened
        ' none.
        Dim session = security.Sessions.Single()
        Assert.Equal(settings.SessionID, session.ID)
        ' One session ID is shared by the cached settings, the stub's session record and the
        ' root's SessionID item, and the session carries the chosen clinic's ID.
        Assert.Equal(settings.SessionID, root.Items("SessionID"))
        Assert.Equal(settings.ClinicID, session.Cln_ID)
        Assert.NotNull(authentication.GetStaffClinics("demo", True, 3))
        ' Saving again from the cached settings must return True and keep a password that still
        ' decrypts to the original, not one encrypted twice.
        Assert.True(presenter.SaveUserApplicationSettings(clinic))
        Assert.Equal("Demo@123", New CryptTool().Decrypt(authentication.GetAppSettings().Password))
    End Sub

    ''' <summary>Each refusal code of the security service shows its message and offers no clinic.</summary>
    <Theory()>
    <InlineData("demo", "Wrong@1", Nothing, -1, "Credentials entered are invalid")>
    <InlineData("noclinic", "Noclinic@1", Nothing, -2, "Could not authenticate the Credentials entered, please try again.")>
    <InlineData("nobody", "Nobody@1", Nothing, -3, "User ID is not a valid WIC user ID")>
    <InlineData("gone", "Gone@123", Nothing, -4, "User ID is deactivated")>
    <InlineData("locked", "Locked@1", Nothing, -5, "Password is locked")>
    <InlineData("token", "Token@123", "135790", -9, "Token is Invalid")>
    <InlineData("demo", "Demo@123", "246810", -10, "Unable to verify the Token")>
    Public Sub EachRefusalShowsItsMessage(ByVal user As String, ByVal password As String, ByVal token As String, ByVal code As Integer, ByVal message As String)
        Dim root = ProgramStart.Services()
        ' Built through the root's SmartParts, the form gets the root's services; Using disposes
        ' it when the row ends.
        Using form = root.SmartParts.AddNew(Of LoginForm)()
            form.Show()
            ' Authenticate returns the code itself. The token flag is True only in the two rows
            ' that pass a token, so one call covers the password refusals, -1 to -5, and the token
            ' refusals, -9 and -10.
            Assert.Equal(code, LogonDialog.Presenter(form).Authenticate(user, password, token IsNot Nothing, token, True, "W"))
            Assert.Equal(message, LogonDialog.Status(form))
            Assert.Equal("", LogonDialog.Clinics(form))
            Assert.False(ProgramStart.Field(Of Button)(form, "btnLogon").Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' The success code packs the expiry warning, the days left (the warning box) and the
    ''' version of the user's clinic data (the cached clinic list).
    ''' </summary>
    <Theory()>
    <InlineData(0, "Your password expires Today")>
    <InlineData(1, "Your password expires in 1 day")>
    <InlineData(5, "Your password expires in 5 days")>
    <InlineData(30, Nothing)>
    Public Sub SuccessCodeWarnsOfTheDaysLeft(ByVal days As Integer, ByVal box As String)
        Dim root = ProgramStart.Services()
        ' The security data is edited before the logon runs, so user soon carries the row's
        ' ExpiresInDays attribute, written as a string.
        LogonDialog.Security(root, Sub(data) LogonDialog.User(data, "soon").@ExpiresInDays = days.ToString())
        Dim dialog As New LogonDialog()
        Dim clinics As String = ""
        dialog.Logon(root, AddressOf LogonDialog.Activate,
            Sub(f)
                LogonDialog.Enter(f, "soon", "Soon@123")
                clinics = LogonDialog.Clinics(f)
            End Sub)

        ' Boxes holds the messages shown: none at 30 days and one otherwise, with Today for 0 and
        ' the singular day for 1.
        Assert.Equal(If(box Is Nothing, New String() {}, {box}), dialog.Boxes)
        Assert.Equal("1-101,2-201", clinics)
        Assert.NotNull(CType(root.Services.Get(Of IAuthenticationService)(), AuthenticationService).GetStaffClinics("soon", True, 1))
    End Sub

    ''' <summary>Cancel on the logon dialog of the real program ends it (exit code 0).</summary>
    <Fact()>
    Public Sub CancelEndsTheProgram()
        ' Climbs three folders from the test binaries to the shell's Debug output, so it depends
        ' on that folder layout.
        Dim folder = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "src", "TALMEBEX.Infrastructure.Shell", "bin", "Debug"))
        ' UseShellExecute must be False for EnvironmentVariables to apply to the started process.
        Dim start As New ProcessStartInfo("mono", "TALMEBEX.Infrastructure.Shell.exe") With {.WorkingDirectory = folder, .UseShellExecute = False}
        ' MONO_IOMAP set to all makes Mono match file paths regardless of case and separator.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Using program = Process.Start(start)
            Try
                ' search --sync waits until a visible window of this process is titled &Cancel,
                ' mnemonic ampersand included; its first output line is that window's ID.
                Dim cancel = Xdotool("search --sync --onlyvisible --pid " & program.Id & " --name ""^&Cancel$""")
                ' The pointer enters the button first, as a user's does; then the click.
                Xdotool("mousemove --window " & cancel & " 10 10 sleep 0.5 click 1")
                Assert.True(program.WaitForExit(10000))
                Assert.Equal(0, program.ExitCode)
            Finally
                ' Kills a program that has not exited, so a failed test leaves no window running.
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>Runs xdotool on the test's display; its first output line.</summary>
    Private Shared Function Xdotool(ByVal arguments As String) As String
        Dim start As New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using tool = Process.Start(start)
            ' Reading starts before the wait so the first line is captured, and it is taken only
            ' after the tool exits within 20 seconds. Otherwise the tool is killed and a
            ' TimeoutException names the arguments.
            Dim output = tool.StandardOutput.ReadLineAsync()
            If Not tool.WaitForExit(20000) Then
                tool.Kill()
                Throw New TimeoutException("xdotool " & arguments)
            End If
            Return output.Result
        End Using
    End Function

End Class

Imports Microsoft.Practices.CompositeUI.Services
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.DisconnectedServices.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.SecurityProxyService.Services
Imports TALMEBEX.Services.Stubs
Imports Xunit

''' <summary>NDT and disconnected logon.</summary>
Public Class LogonOfflineTests

    ''' <summary>
    ''' Sets VersionNr to the running program's product version, then adds the settings under the
    ''' key "Data" of the AppSettings cache. Each test stores them this way before the dialog or
    ''' presenter reads them.
    ''' </summary>
    Private Shared Sub SaveSettings(ByVal settings As cApplicationSettings)
        settings.VersionNr = Application.ProductVersion
        CacheFactory.GetCacheManager("AppSettings").Add("Data", settings)
    End Sub

    ''' <summary>
    ''' On the clinic's NDT server (this machine, synchronized with clinic 1-102) the mode box
    ''' starts the disconnected services, and Logon unlocks and locks the clinic with the key;
    ''' a missing or wrong key is refused with its message and the dialog stays open.
    ''' </summary>
    <Theory()>
    <InlineData("NV-102-3M8D", Nothing)>
    <InlineData("CO-201-9T2W", "The authorization key does not fit clinic 1-102")>
    <InlineData("", "Authorization key is not entered")>
    Public Sub NdtLogonUnlocksTheClinicWithTheKey(ByVal key As String, ByVal refusal As String)
        Dim root = ProgramStart.Services()
        ' This machine is the disconnected server, and agency 1, clinic 102 is the synchronized
        ' clinic, so the key is checked against clinic 1-102. For example, "CO-201-9T2W" is
        ' refused as not fitting it.
        SaveSettings(New cApplicationSettings With {.Connected = True, .DisconnectedServer = Environment.MachineName, .SynchFFLAId = 1, .SynchFFClinicId = 102, .Key = key})
        ' Cast to the concrete classes so the asserts can read IsClinicLocked and IsRunning after
        ' the dialog closes.
        Dim security = CType(root.Services.Get(Of ISecurityProxyService)(), SecurityService)
        Dim services = CType(root.Services.Get(Of IDisconnectedService)(), DisconnectedService)
        Dim seen As New List(Of String)
        ' All the work is one step after Activate. A refused key leaves the dialog open, so Run
        ' closes it with Abort, which the result assert expects.
        Dim result = New LogonDialog().Logon(root, AddressOf LogonDialog.Activate,
            Sub(f)
                ' IsRunning is read before and after the mode box is checked, giving "False" then
                ' "True".
                seen.Add(services.IsRunning.ToString())
                ProgramStart.Field(Of CheckBox)(f, "chkConnect").Checked = True
                seen.Add(services.IsRunning.ToString())
                LogonDialog.Enter(f, "demo", "Demo@123")
                ' The offered clinics are still all four of the user's, not only the synchronized
                ' one.
                seen.Add(LogonDialog.Clinics(f))
                LogonDialog.LogOnTo(f, "1-102")
                seen.Add(LogonDialog.Status(f))
            End Sub)

        ' The status after Log on is the refusal text, or "Ready" when the key is accepted.
        Assert.Equal({"False", "True", "1-101,1-102,2-201,2-202", If(refusal, "Ready")}, seen)
        Assert.Equal(If(refusal Is Nothing, DialogResult.OK, DialogResult.Abort), result)
        ' Only an accepted key leaves clinic 1-102 locked.
        Assert.Equal(refusal Is Nothing, security.IsClinicLocked(1, 102))
        If refusal Is Nothing Then Assert.True(CType(root.Services.Get(Of IAuthenticationService)(), AuthenticationService).GetAppSettings().ConnecetdNDT)
    End Sub

    ''' <summary>
    ''' The clinics offered at logon follow the mode and the synchronized agency and clinic;
    ''' the settings panel lists each agency's clinics for the mode.
    ''' </summary>
    <Theory()>
    <InlineData(True, 0, 0, "1-101,1-102,2-201,2-202", "1:101,103|2:202")>
    <InlineData(False, 1, 102, "1-102", "1:102|2:")>
    <InlineData(False, 2, 0, "2-201,2-202", "1:102|2:")>
    <InlineData(False, 1, 101, "", "1:102|2:")>
    <InlineData(False, 0, 0, Nothing, "1:102|2:")>
    Public Sub ClinicsFollowTheSynchronizedAgencyAndClinic(ByVal connected As Boolean, ByVal agency As Short, ByVal clinic As Integer, ByVal offered As String, ByVal panel As String)
        Dim root = ProgramStart.Services()
        ' A full logon to 1-101 runs first, so the presenter below is driven after demo has
        ' completed a logon.
        LogonDialog.LogOn(root, "demo", "Demo@123", "1-101")
        Using form = root.SmartParts.AddNew(Of LoginForm)()
            form.Show()
            Dim presenter = LogonDialog.Presenter(form)
            presenter.Authenticate("demo", "Demo@123", True, "W")
            ' The settings are saved after Authenticate, and Data and GetStaffClinics are read
            ' only afterwards.
            SaveSettings(New cApplicationSettings With {.Connected = connected, .DisconnectedServer = "LOCALPC", .SynchFFLAId = agency, .SynchFFClinicId = clinic})

            Dim data = presenter.Data
            ' Data is Nothing when disconnected with agency 0 and clinic 0, and an empty list for
            ' agency 1 with clinic 101. Agency 2 with clinic 0 offers both of agency 2's clinics.
            Assert.Equal(offered, If(data Is Nothing, Nothing, String.Join(",", data.cStaffClinicsList.Cast(Of cStaffClinics)().Select(AddressOf LogonDialog.Number))))
            Dim agencies = presenter.GetStaffClinics(connected).Cast(Of cStaffLocalAgency)().Where(Function(a) a.FFAgencyId <> 0)
            Assert.Equal(panel, String.Join("|", agencies.Select(Function(a) a.FFAgencyId & ":" & String.Join(",", a.Clinics.Cast(Of cStaffClinics)().Where(Function(c) c.FFClinicID <> 0).Select(Function(c) c.FFClinicID)))))
        End Using
    End Sub

End Class

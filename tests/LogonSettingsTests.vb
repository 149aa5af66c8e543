Imports System.Configuration
Imports System.IO
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library
Imports Xunit

''' <summary>
''' Application settings at logon. Each test runs in a folder of its own holding the sync
''' client's config file and a database backup; the sync settings file sits where the program
''' looks for it (beside the program's folder), and the program's config file is put back after.
''' </summary>
Public Class LogonSettingsTests
    Implements IDisposable

    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "logon-settings-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _directory As String = Environment.CurrentDirectory
    Private ReadOnly _config As String = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None).FilePath
    Private ReadOnly _configText As String = File.ReadAllText(_config)
    Private ReadOnly _syncSettings As String = Path.Combine(Directory.GetParent(Application.StartupPath).FullName, "SyncSettings.dat")

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(_folder, "Backup"))
        File.WriteAllText(Path.Combine(_folder, "Backup", "WIC.bak"), "")
        SyncClientFile("300", "12")
        File.WriteAllText(_syncSettings, New CryptTool().Encrypt("WIC;Sync;1;102;TALMEBEX;2026"))
        Environment.CurrentDirectory = _folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = _directory
        File.WriteAllText(_config, _configText)
        File.Delete(_syncSettings)
        Directory.Delete(_folder, True)
    End Sub

    Private Sub SyncClientFile(ByVal timeout As String, ByVal connections As String)
        File.WriteAllText(Path.Combine(_folder, "MPSCWIC.SynchronizationClient.Startup.exe.config"),
            "<configuration><appSettings><add key=""DBBackupTimeout"" value=""" & timeout & """ /></appSettings>" &
            "<system.net><connectionManagement><add address=""*"" maxconnection=""" & connections & """ /></connectionManagement></system.net></configuration>")
    End Sub

    ''' <summary>The sync client file's timeout and connections, as "timeout/connections".</summary>
    Private Function SyncClientValues() As String
        Dim data = XElement.Load(Path.Combine(_folder, "MPSCWIC.SynchronizationClient.Startup.exe.config"))
        Return data...<add>.First().@value & "/" & data...<add>.Last().@maxconnection
    End Function

    Private Shared Function ConnectionString(ByVal name As String) As String
        Return ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None).ConnectionStrings.ConnectionStrings(name).ConnectionString
    End Function

    Private Shared Function Panel(ByVal form As LoginForm) As String
        Dim agencies = ProgramStart.Field(Of ComboBox)(form, "cboLocalAgency").Items.Cast(Of cStaffLocalAgency)().Select(Function(a) a.Name)
        Return ProgramStart.Field(Of TextBox)(form, "txtTimeout").Text & "/" & ProgramStart.Field(Of TextBox)(form, "txtConnection").Text & " " &
            ProgramStart.Field(Of RadioButton)(form, "rdoConnected").Checked & " [" & ProgramStart.Field(Of TextBox)(form, "txtDisconnectedServer").Text & "] " &
            String.Join(",", agencies) & " restore " & ProgramStart.Field(Of Button)(form, "btnRestore").Enabled
    End Function

    ''' <summary>Whether the picture box's image can be seen: its top left pixel stands on the screen.</summary>
    Private Shared Function OnScreen(ByVal box As PictureBox) As Boolean
        box.Refresh()
        Using shot As New Bitmap(1, 1)
            Using screen = Graphics.FromImage(shot)
                screen.CopyFromScreen(box.PointToScreen(Point.Empty), Point.Empty, shot.Size)
            End Using
            Return shot.GetPixel(0, 0) = CType(box.Image, Bitmap).GetPixel(0, 0)
        End Using
    End Function

    ''' <summary>
    ''' The settings icon opens the panel bound to the settings, the user's agencies and the
    ''' sync client file; Save stores disconnected settings in the AppSettings cache, writes the
    ''' sync file and rewrites the connection strings; Exit drops unsaved changes; the next start of
    ''' the program finds the saved settings.
    ''' </summary>
    <Fact()>
    Public Sub SettingsPanelSavesTheSettings()
        Dim root = ProgramStart.Services()
        LogonDialog.LogOn(root, "demo", "Demo@123", "1-101")
        Dim seen As New List(Of String)
        Dim icons As New List(Of Boolean)
        Call New LogonDialog().Logon(root, AddressOf LogonDialog.Activate,
            Sub(f)
                LogonDialog.Enter(f, "demo", "Demo@123")
                icons.Add(OnScreen(ProgramStart.Field(Of PictureBox)(f, "picAppSettings")))
                LogonDialog.Click(ProgramStart.Field(Of PictureBox)(f, "picAppSettings"))
                icons.Add(OnScreen(ProgramStart.Field(Of PictureBox)(f, "picSave")))
                icons.Add(OnScreen(ProgramStart.Field(Of PictureBox)(f, "picExit")))
                seen.Add(f.Width & " " & Panel(f))
                ProgramStart.Field(Of RadioButton)(f, "rdoDisconnected").Checked = True
                ProgramStart.Field(Of TextBox)(f, "txtDisconnectedServer").Text = "LOCALPC"
                ProgramStart.Field(Of ComboBox)(f, "cboLocalAgency").SelectedValue = 1S
                Dim clinics = ProgramStart.Field(Of ComboBox)(f, "cboClinic")
                seen.Add(String.Join(",", clinics.Items.Cast(Of cStaffClinics)().Select(Function(c) c.FFClinicID)))
                clinics.SelectedValue = 102
                ProgramStart.Field(Of TextBox)(f, "txtTimeout").Text = "600"
                ProgramStart.Field(Of TextBox)(f, "txtConnection").Text = "20"
                LogonDialog.Click(ProgramStart.Field(Of PictureBox)(f, "picSave"))
                seen.Add(f.Width & " " & ProgramStart.Field(Of CheckBox)(f, "chkConnect").Text & " " &
                         ProgramStart.Field(Of Panel)(f, "pnlChangePassword").Visible & " " & ProgramStart.Field(Of TextBox)(f, "txtUserID").Enabled)
                LogonDialog.Click(ProgramStart.Field(Of PictureBox)(f, "picAppSettings"))
                ProgramStart.Field(Of TextBox)(f, "txtDisconnectedServer").Text = "OTHER"
                LogonDialog.Click(ProgramStart.Field(Of PictureBox)(f, "picExit"))
            End Sub)

        Assert.Equal({True, True, True}, icons)
        Assert.Equal({"1000 300/12 True [] ,North Valley WIC,Coastal WIC restore True", "0,102",
                      "500 Use Central Server via the Internet False True"}, seen)
        Dim settings = CType(CacheFactory.GetCacheManager("AppSettings").GetData("Data"), cApplicationSettings)
        Assert.Equal("False LOCALPC 1 102", String.Join(" ", settings.Connected, settings.DisconnectedServer, settings.SynchFFLAId, settings.SynchFFClinicId))
        Assert.Equal("600/20", SyncClientValues())
        Assert.Equal("Data Source=LOCALPC\sqlexpress;Initial Catalog=WIC;user id=SA;password=" & New CryptTool().GetAutoGeneratedPassword(1, 102), ConnectionString("TALMEBEXDatabase"))

        Dim nextStart As String = ""
        Call New LogonDialog().Logon(ProgramStart.NextStart(), AddressOf LogonDialog.Activate,
            Sub(f)
                LogonDialog.Click(ProgramStart.Field(Of PictureBox)(f, "picAppSettings"))
                nextStart = ProgramStart.Field(Of CheckBox)(f, "chkConnect").Text & " " & Panel(f)
            End Sub)
        Assert.Equal("Use Central Server via the Internet 600/20 False [LOCALPC] ,North Valley WIC,Coastal WIC restore True", nextStart)
    End Sub

    ''' <summary>
    ''' Restore asks first and, with no SQL Server here, ends in its error message with the
    ''' mouse it locked released again.
    ''' </summary>
    <Fact()>
    Public Sub RestoreWithoutSqlServerEndsInItsError()
        Dim root = ProgramStart.Services()
        Dim listener = root.Items.AddNew(Of PresenterTopicListener)()
        listener.Log = New List(Of String)
        Dim dialog As New LogonDialog()
        Dim status As String = ""
        dialog.Logon(root, AddressOf LogonDialog.Activate,
            Sub(f)
                LogonDialog.Click(ProgramStart.Field(Of PictureBox)(f, "picAppSettings"))
                ProgramStart.Field(Of Button)(f, "btnRestore").PerformClick()
                status = LogonDialog.Status(f)
            End Sub)
        Assert.Contains("Do you really want to restore the database?", dialog.Boxes.Single())
        Assert.DoesNotContain(status, {"", "Restoring Local WIC Database...", "Restore is done", "Local WIC DB file does not exist to backup"})
        Assert.Equal({"LockMouse", "UnlockMouse"}, listener.Log)
    End Sub

    ''' <summary>
    ''' The TALMEBEX... and ...Entities connection strings of the program's config (its data
    ''' source with or without a named instance) get the server and, for a synchronized agency, the
    ''' generated agency or clinic database login.
    ''' </summary>
    <Theory()>
    <InlineData("localhost\sqlexpress", "LOCALPC", 1, 102, "Data Source=LOCALPC\sqlexpress;Initial Catalog=WIC;user id=SA;password={0}")>
    <InlineData("localhost\sqlexpress", "", 2, 0, "Data Source=.\sqlexpress;Initial Catalog=WIC;user id=SA;password={0}")>
    <InlineData("localhost\sqlexpress", "NDT-HARBOR", 0, 0, "Data Source=NDT-HARBOR\sqlexpress;Initial Catalog=WIC;Integrated Security=True")>
    <InlineData("localhost", "NDT-HARBOR", 0, 0, "Data Source=NDT-HARBOR;Initial Catalog=WIC;Integrated Security=True")>
    Public Sub ConnectionStringsFollowTheServer(ByVal source As String, ByVal server As String, ByVal agency As Short, ByVal clinic As Integer, ByVal expected As String)
        File.WriteAllText(_config, _configText.Replace("localhost\sqlexpress", source))
        Dim root = ProgramStart.Services()
        Using form = root.SmartParts.AddNew(Of LoginForm)()
            LogonDialog.Presenter(form).ChangeConnectionStrings(server, agency, clinic)
        End Using
        expected = String.Format(expected, New CryptTool().GetAutoGeneratedPassword(agency, clinic))
        Assert.Equal(expected, ConnectionString("TALMEBEXDatabase"))
        Assert.Contains("provider connection string=""" & expected & ";multipleactiveresultsets=true""", ConnectionString("WICEntities"))
    End Sub

    ''' <summary>
    ''' The sync client file's values in the panel (unreadable ones shown as 180 and 10) and
    ''' Save writing only the values typed (blank or 0 leaves a value as it is).
    ''' </summary>
    <Theory()>
    <InlineData("300", "12", "600", "20", "300/12", "600/20")>
    <InlineData("300", "12", "0", "25", "300/12", "300/25")>
    <InlineData("abc", "x", "", "", "180/10", "abc/x")>
    Public Sub SyncClientFileInThePanel(ByVal timeout As String, ByVal connections As String, ByVal newTimeout As String, ByVal newConnections As String, ByVal shown As String, ByVal saved As String)
        SyncClientFile(timeout, connections)
        Dim root = ProgramStart.Services()
        Using form = root.SmartParts.AddNew(Of LoginForm)()
            form.Show()
            LogonDialog.Click(ProgramStart.Field(Of PictureBox)(form, "picAppSettings"))
            Dim timeoutBox = ProgramStart.Field(Of TextBox)(form, "txtTimeout"), connectionsBox = ProgramStart.Field(Of TextBox)(form, "txtConnection")
            Assert.Equal(shown, timeoutBox.Text & "/" & connectionsBox.Text)
            timeoutBox.Text = newTimeout
            connectionsBox.Text = newConnections
            LogonDialog.Click(ProgramStart.Field(Of PictureBox)(form, "picSave"))
        End Using
        Assert.Equal(saved, SyncClientValues())
    End Sub

End Class

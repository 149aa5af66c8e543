' Stand-in for the security (sign-in) server behind ISecurityProxyService (a server not to be had here): answers computed from Data\SecurityData.xml and the call's input.
Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports TALMEBEX.SecurityProxyService.Services
Imports TALMEBEX.Services.Security.BusinessObjects

Namespace TALMEBEX.Services.Stubs

    ''' <summary>
    ''' Users, clinics, roles and permissions come from an XML file (see its header); a changed
    ''' password is written back to it. Sessions and clinic locks are kept in memory. IDs are
    ''' derived from the names, so they stay the same from run to run. The authentication type
    ''' and the connected flag do not change the answer: every logon is checked against the file.
    ''' </summary>
    Public Class SecurityService
        Implements ISecurityProxyService

        Private ReadOnly _path As String
        Private ReadOnly _data As XElement
        Private ReadOnly _sessions As New List(Of ActiveSession)
        Private _currentSessionId As Guid
        Private ReadOnly _lockedClinics As New HashSet(Of String)

        ''' <summary>Uses Data\SecurityData.xml in the program's folder.</summary>
        Public Sub New()
            Me.New(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "SecurityData.xml"))
        End Sub

        Public Sub New(ByVal dataFile As String)
            _path = dataFile
            _data = XElement.Load(dataFile)
        End Sub

        ''' <summary>The sessions saved so far, with their current status.</summary>
        Public ReadOnly Property Sessions() As IList(Of ActiveSession)
            Get
                Return _sessions.AsReadOnly()
            End Get
        End Property

        Public Function IsClinicLocked(ByVal ffAgencyId As Short, ByVal ffClinicId As Integer) As Boolean
            Return _lockedClinics.Contains(ffAgencyId & "-" & ffClinicId)
        End Function

#Region " Logon "

        Public Function LogonUser(ByVal userName As String) As Integer Implements ISecurityProxyService.LogonUser
            Return Logon(userName, Nothing, False, Nothing)
        End Function

        Public Function LogonUser(ByVal userName As String, ByVal password As String, ByVal connected As Boolean) As Integer Implements ISecurityProxyService.LogonUser
            Return Logon(userName, password, True, Nothing)
        End Function

        Public Function LogonUser(ByVal userName As String, ByVal password As String, ByVal connected As Boolean, ByVal authenticationType As String) As Integer Implements ISecurityProxyService.LogonUser
            Return Logon(userName, password, True, Nothing)
        End Function

        Public Function LogonUser(ByVal userName As String, ByVal password As String, ByVal token As String) As Integer Implements ISecurityProxyService.LogonUser
            Return Logon(userName, password, True, If(token, String.Empty))
        End Function

        Public Function LogonUser(ByVal userName As String, ByVal password As String, ByVal token As String, ByVal authenticationType As String) As Integer Implements ISecurityProxyService.LogonUser
            Return Logon(userName, password, True, If(token, String.Empty))
        End Function

        ''' <summary>
        ''' Checks in this order: -3 unknown user, -4 deactivated, -5 locked, -1 wrong password,
        ''' -7 expired, -10 no token on file / -9 wrong token (token given only), -2 no active
        ''' clinic. Success: bit 24 set when the password expires within PasswordWarningDays, bits
        ''' 8-23 the days left, bits 0-7 the user's Version.
        ''' </summary>
        Private Function Logon(ByVal userName As String, ByVal password As String, ByVal checkPassword As Boolean, ByVal token As String) As Integer
            Dim user As XElement = FindUser(userName)
            Dim code As Integer = CheckStatus(user)
            If code <> 0 Then Return code
            If checkPassword AndAlso user.@Password <> password Then Return -1
            Dim daysLeft As Integer = DaysUntilExpiry(user)
            If daysLeft < 0 Then Return -7
            If token IsNot Nothing Then
                If String.IsNullOrEmpty(user.@Token) Then Return -10
                If user.@Token <> token.Trim() Then Return -9
            End If
            If Not user.<Clinic>.Any(Function(assignment) ClinicStatus(assignment) = "A") Then Return -2

            Dim warning As Integer = If(daysLeft <= CInt(_data.@PasswordWarningDays), 1, 0)
            Return (warning << 24) Or (Math.Min(daysLeft, &HFFFF) << 8) Or (CInt(user.@Version) And 255)
        End Function

        Private Function FindUser(ByVal userName As String) As XElement
            Dim name As String = If(userName, String.Empty).Trim()
            Return _data.<User>.FirstOrDefault(Function(u) String.Equals(u.@Id, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>-3 unknown, -4 deactivated, -5 locked, else 0.</summary>
        Private Shared Function CheckStatus(ByVal user As XElement) As Integer
            If user Is Nothing Then Return -3
            Select Case user.@Status
                Case "Deactivated" : Return -4
                Case "Locked" : Return -5
            End Select
            Return 0
        End Function

        Private Shared Function DaysUntilExpiry(ByVal user As XElement) As Integer
            If user.@ExpiresInDays IsNot Nothing Then Return CInt(user.@ExpiresInDays)
            Dim expires As Date = Date.ParseExact(user.@PasswordExpires, "yyyy-MM-dd", CultureInfo.InvariantCulture)
            Return (expires - Date.Today).Days
        End Function

#End Region

#Region " Clinics and roles "

        Public Function GetStaffClinicsAndRoles(ByVal userName As String) As LoginDatasetEntity Implements ISecurityProxyService.GetStaffClinicsAndRoles
            Dim user As XElement = FindUser(userName)
            If user Is Nothing Then Return Nothing

            Dim staffId As Guid = IdOf("staff", user.@Id)
            Dim clinics As New List(Of StaffClinics)
            Dim roleNames As New List(Of String)
            For Each assignment As XElement In user.<Clinic>
                Dim clinic As XElement = FindClinic(CShort(assignment.@Agency), CInt(assignment.@Number))
                Dim agency As XElement = _data.<Agency>.First(Function(a) a.@Number = clinic.@Agency)
                Dim item As New StaffClinics With {
                    .ID = IdOf("assignment", user.@Id & "/" & ClinicKey(clinic)),
                    .LA_ID = IdOf("agency", agency.@Number),
                    .FFLocalAgencyID = CShort(agency.@Number),
                    .LocalAgencyName = agency.@Name,
                    .FFClinicID = CInt(clinic.@Number),
                    .Cln_ID = IdOf("clinic", ClinicKey(clinic)),
                    .Name = clinic.@Name,
                    .StfP_ID = staffId,
                    .Status = ClinicStatus(assignment),
                    .InventoryPointIn = CBool(clinic.@InventoryPoint),
                    .DisconnectedClinicIn = CBool(clinic.@Disconnected),
                    .NDTComputerNm = clinic.@NDTComputer,
                    .NDTInstanceNm = clinic.@NDTInstance,
                    .SeparateSnapshotIn = CBool(clinic.@SeparateSnapshot),
                    .AutoDialerIn = CBool(clinic.@AutoDialer),
                    .AllowLogonIn = CBool(clinic.@AllowLogon),
                    .AuthorizationKey = clinic.@AuthorizationKey,
                    .ScheduleIntervalNr = CShort(clinic.@ScheduleInterval)}
                Dim roles As New List(Of StaffRoles)
                For Each roleName As String In assignment.@Roles.Split(","c).Select(Function(r) r.Trim())
                    roles.Add(New StaffRoles With {.ID = IdOf("staffrole", item.ID.ToString() & "/" & roleName), .ClnStfp_ID = item.ID, .Role_ID = IdOf("role", roleName), .Name = roleName})
                    If Not roleNames.Contains(roleName) Then roleNames.Add(roleName)
                Next
                item.StaffRolesList = roles.ToArray()
                clinics.Add(item)
            Next

            Dim permissions As New List(Of StaffRoleUnitPermissions)
            For Each role As XElement In _data.<Role>.Where(Function(r) roleNames.Contains(r.@Name))
                For Each unit As XElement In role.<Unit>
                    permissions.Add(ToPermissions(role.@Name, unit))
                Next
            Next

            Return New LoginDatasetEntity With {.StaffClinicsList = clinics.ToArray(), .StaffRoleUnitPermissionsList = permissions.ToArray()}
        End Function

        Private Shared Function ToPermissions(ByVal roleName As String, ByVal unit As XElement) As StaffRoleUnitPermissions
            Dim state As String = unit.@State, la As String = unit.@LA, clinic As String = unit.@Clinic
            Return New StaffRoleUnitPermissions With {
                .ID = IdOf("permission", roleName & "/" & unit.@Name),
                .Role_ID = IdOf("role", roleName),
                .Unit_ID = IdOf("unit", unit.@Name),
                .Name = unit.@Name,
                .BusinessServiceCd = unit.@Service,
                .TodayIn = CBool(unit.@Today),
                .DisconnectedIn = CBool(unit.@Disconnected),
                .TaskIn = CBool(unit.@Task),
                .StateIn = state <> "", .LAIn = la <> "", .ClinicIn = clinic <> "",
                .StateNewIn = state.Contains("N"), .StateEditIn = state.Contains("E"), .StateEditTodayIn = state.Contains("T"),
                .StateDeleteIn = state.Contains("D"), .StateDeleteTodayIn = state.Contains("R"), .StateViewIn = state.Contains("V"), .StateExecuteIn = state.Contains("X"),
                .LANewIn = la.Contains("N"), .LAEditIn = la.Contains("E"), .LAEditTodayIn = la.Contains("T"),
                .LADeleteIn = la.Contains("D"), .LADeleteTodayIn = la.Contains("R"), .LAViewIn = la.Contains("V"), .LAExecuteIn = la.Contains("X"),
                .ClinicNewIn = clinic.Contains("N"), .ClinicEditIn = clinic.Contains("E"), .ClinicEditTodayIn = clinic.Contains("T"),
                .ClinicDeleteIn = clinic.Contains("D"), .ClinicDeleteTodayIn = clinic.Contains("R"), .ClinicViewIn = clinic.Contains("V"), .ClinicExecuteIn = clinic.Contains("X")}
        End Function

        Private Function FindClinic(ByVal ffAgencyId As Short, ByVal ffClinicId As Integer) As XElement
            Return _data.<Clinic>.FirstOrDefault(Function(c) CShort(c.@Agency) = ffAgencyId AndAlso CInt(c.@Number) = ffClinicId)
        End Function

        ''' <summary>The assignment's own status when it has one, else its clinic's.</summary>
        Private Function ClinicStatus(ByVal assignment As XElement) As String
            If assignment.@Status IsNot Nothing Then Return assignment.@Status
            Return FindClinic(CShort(assignment.@Agency), CInt(assignment.@Number)).@Status
        End Function

        Private Shared Function ClinicKey(ByVal clinic As XElement) As String
            Return clinic.@Agency & "-" & clinic.@Number
        End Function

        ''' <summary>A Guid that depends only on the kind and the name.</summary>
        Private Shared Function IdOf(ByVal kind As String, ByVal name As String) As Guid
            Using md5 As MD5 = MD5.Create()
                Return New Guid(md5.ComputeHash(Encoding.UTF8.GetBytes(kind & ":" & name.ToLowerInvariant())))
            End Using
        End Function

#End Region

#Region " Password "

        ''' <summary>
        ''' -3 unknown, -4 deactivated, -5 locked, -1 wrong old password, -8 the new one is the
        ''' current or one of the last three, -6 no new password; else 0: the new password is stored, the old one joins
        ''' the last three, and it expires PasswordLifetimeDays from today. An expired password may
        ''' be changed.
        ''' </summary>
        Public Function ChangePassword(ByVal userName As String, ByVal password As String, ByVal newPassword As String) As Integer Implements ISecurityProxyService.ChangePassword
            Dim user As XElement = FindUser(userName)
            Dim code As Integer = CheckStatus(user)
            If code <> 0 Then Return code
            If user.@Password <> password Then Return -1
            If String.IsNullOrEmpty(newPassword) Then Return -6
            If newPassword = user.@Password OrElse user.<Previous>.Any(Function(p) p.Value = newPassword) Then Return -8

            user.AddFirst(New XElement("Previous", user.@Password))
            For Each old As XElement In user.<Previous>.Skip(3).ToList()
                old.Remove()
            Next
            user.@Password = newPassword
            user.@ExpiresInDays = Nothing
            user.@PasswordExpires = Date.Today.AddDays(CInt(_data.@PasswordLifetimeDays)).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            _data.Save(_path)
            Return 0
        End Function

#End Region

#Region " Sessions "

        ''' <summary>
        ''' Stores each listed session (replacing one with the same ID) and drops the deleted ones;
        ''' the last listed session becomes this client's current one.
        ''' </summary>
        Public Sub SaveActiveSession(ByVal sessions As ActiveSessionDatasetEntity) Implements ISecurityProxyService.SaveActiveSession
            For Each session As ActiveSession In If(sessions.ActiveSessionDeletedList, New ActiveSession() {})
                _sessions.RemoveAll(Function(s) s.ID = session.ID)
            Next
            For Each session As ActiveSession In If(sessions.ActiveSessionList, New ActiveSession() {})
                _sessions.RemoveAll(Function(s) s.ID = session.ID)
                _sessions.Add(session)
                _currentSessionId = session.ID
            Next
        End Sub

        ''' <summary>Marks this client's current session inactive ("I").</summary>
        Public Sub DeactivateSession() Implements ISecurityProxyService.DeactivateSession
            Dim current As ActiveSession = _sessions.FirstOrDefault(Function(s) s.ID = _currentSessionId)
            If current IsNot Nothing Then
                current.Status = "I"
                current.ModifyDt = DateTime.UtcNow
            End If
        End Sub

#End Region

#Region " Clinic lock "

        Public Function UnlockCinic(ByVal key As String, ByVal ffAgencyId As Short, ByVal ffClinicId As Integer) As String Implements ISecurityProxyService.UnlockCinic
            Dim reason As String = CheckKey(key, ffAgencyId, ffClinicId)
            If reason = "" Then _lockedClinics.Remove(ffAgencyId & "-" & ffClinicId)
            Return reason
        End Function

        Public Function LockCinic(ByVal key As String, ByVal ffAgencyId As Short, ByVal ffClinicId As Integer) As String Implements ISecurityProxyService.LockCinic
            Dim reason As String = CheckKey(key, ffAgencyId, ffClinicId)
            If reason = "" Then _lockedClinics.Add(ffAgencyId & "-" & ffClinicId)
            Return reason
        End Function

        ''' <summary>"" when the key is the clinic's authorization key (any case), else the reason.</summary>
        Private Function CheckKey(ByVal key As String, ByVal ffAgencyId As Short, ByVal ffClinicId As Integer) As String
            Dim clinic As XElement = FindClinic(ffAgencyId, ffClinicId)
            If clinic Is Nothing Then Return String.Format("Clinic {0}-{1} is not known", ffAgencyId, ffClinicId)
            If Not String.Equals(If(key, String.Empty).Trim(), clinic.@AuthorizationKey, StringComparison.OrdinalIgnoreCase) Then
                Return String.Format("The authorization key does not fit clinic {0}-{1}", ffAgencyId, ffClinicId)
            End If
            Return String.Empty
        End Function

#End Region

    End Class

End Namespace

' The project's own contract of the security (sign-in) service, as LoginViewPresenter calls it.
Imports TALMEBEX.Services.Security.BusinessObjects

Namespace TALMEBEX.SecurityProxyService.Services

    ''' <summary>
    ''' Sign-in, password change, sessions and clinic locking. LogonUser answers a code: -1 wrong
    ''' password, -2 cannot authenticate, -3 unknown user, -4 deactivated, -5 locked, -7 expired,
    ''' -9 wrong token, -10 token cannot be verified; otherwise success packed as bit 24 = expiry
    ''' warning, bits 8-23 = days until the password expires, bits 0-7 = version of the user's
    ''' security data. ChangePassword answers 0 or a negative code (-1..-8, -8 = a recent password).
    ''' </summary>
    Public Interface ISecurityProxyService
        ''' <summary>Single sign-on: the user is already known, no password is checked.</summary>
        Function LogonUser(ByVal userName As String) As Integer
        Function LogonUser(ByVal userName As String, ByVal password As String, ByVal connected As Boolean) As Integer
        Function LogonUser(ByVal userName As String, ByVal password As String, ByVal connected As Boolean, ByVal authenticationType As String) As Integer
        Function LogonUser(ByVal userName As String, ByVal password As String, ByVal token As String) As Integer
        Function LogonUser(ByVal userName As String, ByVal password As String, ByVal token As String, ByVal authenticationType As String) As Integer
        ''' <summary>The user's clinics, roles and permissions, or Nothing for an unknown user.</summary>
        Function GetStaffClinicsAndRoles(ByVal userName As String) As LoginDatasetEntity
        Function ChangePassword(ByVal userName As String, ByVal password As String, ByVal newPassword As String) As Integer
        ''' <summary>Ends the session this client saved last.</summary>
        Sub DeactivateSession()
        Sub SaveActiveSession(ByVal sessions As ActiveSessionDatasetEntity)
        ''' <summary>"" when the key fits the clinic, else the reason.</summary>
        Function UnlockCinic(ByVal key As String, ByVal ffAgencyId As Short, ByVal ffClinicId As Integer) As String
        ''' <summary>"" when the key fits the clinic, else the reason.</summary>
        Function LockCinic(ByVal key As String, ByVal ffAgencyId As Short, ByVal ffClinicId As Integer) As String
    End Interface

End Namespace

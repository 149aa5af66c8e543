''' <summary>
''' This machine's logon settings: the MICR printer, connected or disconnected mode, the NDT or
''' disconnected server, the synchronized agency and clinic, the authorization key and the program
''' version they were saved with. Kept under "Data" in the "AppSettings" cache, so it is
''' serializable. It sits in the root namespace, where both LoginForm and LoginViewPresenter find it.
''' </summary>
<Serializable()>
Public Class cApplicationSettings
    Public Property MICRPrinter As String
    Public Property Connected As Boolean
    Public Property DisconnectedServer As String
    Public Property SynchFFLAId As Short
    Public Property SynchLA As Guid
    Public Property SynchFFClinicId As Integer
    Public Property SynchClinic As Guid
    Public Property Key As String
    Public Property VersionNr As String
End Class

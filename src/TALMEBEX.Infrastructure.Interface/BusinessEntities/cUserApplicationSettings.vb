' Holds the values of one signed-in session: UserID, Password and display name, the clinic's Guid,
' numbers and name, LAID, StfpID and SessionID, two connection flags, a version number, and a
' server timestamp and a local timestamp. Each property is a plain get/set pair over a private
' field, with no checks. The class is serializable and disposable, and disposal only sets a flag.
Option Explicit On
Option Strict On

Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators

Namespace BusinessEntities
<Serializable()> _
Public Class cUserApplicationSettings
   Implements IDisposable

    Public Property VersionNo() As Integer
        Get
            Return _versionNo
        End Get
        Set(value As Integer)
            _versionNo = value
        End Set
    End Property
    Public Property UserID() As String
        Get
            Return _userID
        End Get
        Set(ByVal value As String)
            _userID = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal value As String)
            _password = value
        End Set
    End Property

    Public Property UserDisplayName() As String
        Get
            Return _userDisplayName
        End Get
        Set(ByVal value As String)
            _userDisplayName = value
        End Set
    End Property

    Public Property ClinicName() As String
        Get
            Return _clinicName
        End Get
        Set(ByVal value As String)
            _clinicName = value
        End Set
    End Property

    Public Property SessionID() As Guid
        Get
            Return _sessionID
        End Get
        Set(ByVal value As Guid)
            _sessionID = value
        End Set
    End Property

    Public Property LAID() As Guid
        Get
            Return _laID
        End Get
        Set(ByVal value As Guid)
            _laID = value
        End Set
    End Property

    Public Property ClinicID() As Guid
        Get
            Return _clinicID
        End Get
        Set(ByVal value As Guid)
            _clinicID = value
        End Set
    End Property

    ''' <summary>
    ''' Integer, the same type as cStaffClinics.FFClinicID, so values copy across without
    ''' conversion.
    ''' </summary>
    Public Property FFClinicID() As Integer
        Get
            Return _ffClinicID
        End Get
        Set(ByVal value As Integer)
            _ffClinicID = value
        End Set
    End Property

    ''' <summary>
    ''' Integer here but Int16 in cStaffClinics; under Option Strict On, copying this back into an
    ''' Int16 needs an explicit conversion such as CShort, which throws an OverflowException for
    ''' values above 32767.
    ''' </summary>
    Public Property FFLocalAgencyID() As Integer
        Get
            Return _ffLocalAgencyID
        End Get
        Set(ByVal value As Integer)
            _ffLocalAgencyID = value
        End Set
    End Property

    Public Property StfpID() As Guid
        Get
            Return _stfpID
        End Get
        Set(ByVal value As Guid)
            _stfpID = value
        End Set
    End Property

    Public Property IsDisconnectedLogin() As Boolean
        Get
            Return _isDisconnectedLogin
        End Get
        Set(ByVal value As Boolean)
            _isDisconnectedLogin = value
        End Set
    End Property

    Public Property ConnecetdNDT() As Boolean
        Get
            Return _connectedNDT
        End Get
        Set(ByVal value As Boolean)
            _connectedNDT = value
        End Set
    End Property

    ''' <summary>
    ''' ServerDate and LocalDate are separate values; this class neither derives one from the other
    ''' nor keeps them in step.
    ''' </summary>
    Public Property ServerDate() As DateTime
        Get
            Return _serverDate
        End Get
        Set(ByVal value As DateTime)
            _serverDate = value
        End Set
    End Property

    Public Property LocalDate() As DateTime
        Get
            Return _localDate
        End Get
        Set(ByVal value As DateTime)
            _localDate = value
        End Set
    End Property

    Private _userID As String
    Private _password As String
    Private _userDisplayName As String
    Private _clinicName As String
    Private _sessionID As Guid
    Private _clinicID As Guid
    Private _laID As Guid
    Private _ffClinicID As Integer
    Private _ffLocalAgencyID As Integer
    Private _stfpID As Guid
    Private _isDisconnectedLogin As Boolean
    Private _connectedNDT As Boolean
    Private _localDate As DateTime
    Private _serverDate As DateTime
    Private _versionNo As Integer
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Sets the flag on every call and does not read the disposing argument, so a second
        ' Dispose only sets it again.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Tells the runtime not to run a finalizer for this instance once Dispose has been called.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace

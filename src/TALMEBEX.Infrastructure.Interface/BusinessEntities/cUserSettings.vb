Option Explicit On
Option Strict On

Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators


Namespace BusinessEntities
''' <summary>
''' Holds per-user preferences. Every field is a serializable type, so the whole object can go
''' through binary serialization as is.
''' </summary>
<Serializable()> _
Public Class cUserSettings
   Implements IDisposable

    ''' <summary>
    ''' Starts as Nothing because the field has no initializer. Check for Nothing before looking up
    ''' a Guid key.
    ''' </summary>
    Public Property SelectedSchedulerResources() As Dictionary(Of Guid, List(Of Integer))
        Get
            Return _selectedSchedulerResources
        End Get
        Set(ByVal value As Dictionary(Of Guid, List(Of Integer)))
            _selectedSchedulerResources = value
        End Set
    End Property
    Public Property SchedulerTimeRulerInterval() As TimeSpan
        Get
            Return _schedulerTimeRulerInterval
        End Get
        Set(ByVal value As TimeSpan)
            _schedulerTimeRulerInterval = value
        End Set
    End Property
    ''' <summary>
    ''' Reads Guid.Empty until a value is assigned.
    ''' </summary>
    Public Property LastLogonId() As System.Guid
        Get
            Return _lastLogonId
        End Get
        Set(ByVal value As System.Guid)
            _lastLogonId = value
        End Set
    End Property

    Public Property InterestedBusinessAreas() As Short
        Get
            Return _interestedBusinessAreas
        End Get
        Set(value As Short)
            _interestedBusinessAreas = value
        End Set
    End Property
    ''' <summary>
    ''' Dictionary Item LANr, List (Resource Numbers in this LA)
    ''' </summary>
    ''' <remarks></remarks>
    Private _selectedSchedulerResources As Dictionary(Of Guid, List(Of Integer))
    Private _lastLogonId As Guid
    Private _schedulerTimeRulerInterval As TimeSpan
    Private _interestedBusinessAreas As Short

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Nothing is released here. The flag only records that Dispose ran, so repeated calls
        ' change nothing.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace

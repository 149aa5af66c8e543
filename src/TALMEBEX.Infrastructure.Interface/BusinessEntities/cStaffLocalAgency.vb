' Groups a local agency's Guid, short agency number and name with a list of its cStaffClinics, and
' offers a display string built from the number and the name.
Option Explicit On

Namespace BusinessEntities
Public Class cStaffLocalAgency

    Public Property ID() As Guid
        Get
            Return _id
        End Get
        Set(ByVal value As Guid)
            _id = value
        End Set
    End Property

    Public Property FFAgencyId() As Short
        Get
            Return _ffAgencyId
        End Get
        Set(ByVal value As Short)
            _ffAgencyId = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property
    ''' <summary>
    ''' Returns a String typed as Object: "12 North" for FFAgencyId 12 and Name "North", or an empty
    ''' string when the number is 0.
    ''' </summary>
    Public ReadOnly Property LocalAgency_FFID_Name As Object
        Get
            Dim s As String = String.Empty

            If _ffAgencyId <> 0 Then s = _ffAgencyId.ToString & " " & Name

            Return s

        End Get
    End Property

    Public Property Clinics() As ClientList(Of cStaffClinics)
        Get
            Return _clinics
        End Get
        Set(ByVal value As ClientList(Of cStaffClinics))
            _clinics = value
        End Set
    End Property

    Private _id As Guid
    Private _ffAgencyId As Short
    Private _name As String
    Private _clinics As New ClientList(Of cStaffClinics)
End Class
End Namespace

' Holds OpenID single sign-on settings as four string properties, each backed by a private field
' and marked DataMember so a DataContractSerializer writes and reads it. No value is checked, so
' Nothing or empty strings pass through unchanged.
Imports System.Runtime.Serialization

Namespace BusinessEntities

    ''' <summary>
    ''' Configuration Class to hold OpenID SSO Parameters
    ''' </summary>
    ''' <remarks></remarks>

    <DataContract()> _
    Public Class OpenIDSSOConfig

        Private _ServiceURL As String
        ''' <summary>
        ''' A property of a DataContract class without DataMember is left out of serialization, so
        ''' any new setting needs this attribute to travel with the others.
        ''' </summary>
        <DataMember()> _
        Public Property ServiceURL() As String
            Get
                Return _ServiceURL
            End Get
            Set(ByVal Value As String)
                _ServiceURL = Value
            End Set
        End Property

        Private _ClientId As String
        <DataMember()> _
        Public Property ClientId() As String
            Get
                Return _ClientId
            End Get
            Set(ByVal value As String)
                _ClientId = value
            End Set
        End Property

        Private _SecretKey As String
        <DataMember()> _
        Public Property SecretKey() As String
            Get
                Return _SecretKey
            End Get
            Set(ByVal value As String)
                _SecretKey = value
            End Set
        End Property

        Private _RedirectURL As String
        <DataMember()> _
        Public Property RedirectURL() As String
            Get
                Return _RedirectURL
            End Get
            Set(ByVal value As String)
                _RedirectURL = value
            End Set
        End Property
    End Class
End Namespace

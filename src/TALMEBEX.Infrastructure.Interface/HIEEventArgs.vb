' Event arguments that name an item by Guid plus a one-byte action code; as a data contract, the
' serializer writes the private fields directly rather than through the properties.
Imports System.Runtime.Serialization

<DataContract()> _
Public Class HIEEventArgs
    Inherits System.EventArgs

    <DataMember()> _
    Private _id As Guid
    <DataMember()> _
    Private _action As Byte

    Public Property Id() As Guid
        Get
            Return Me._id
        End Get
        Set(ByVal Value As Guid)
            Me._id = Value
        End Set
    End Property

    Public Property Action() As Byte
        Get
            Return Me._action
        End Get
        Set(ByVal Value As Byte)
            Me._action = Value
        End Set
    End Property

End Class

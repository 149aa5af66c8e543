' Generic argument classes let events pass one to six strongly typed values without a separate
' EventArgs subclass for each event. The classes share the name EventArgs and differ only in how
' many type parameters they take, so the number of type arguments at the raise site picks the
' class. Each constructor copies its arguments into private fields, which the public properties
' read and write directly with no checks or change notices. Because one args object reaches every
' handler, a handler that sets a property changes what later handlers and the raiser see.
Imports System.Runtime.Serialization

''' <summary>
''' Only this single-type form is a data contract; DataMember on the private fields makes the
''' serializer write _data and _newData directly rather than through the properties.
''' </summary>
<DataContract()> _
Public Class EventArgs(Of T)
    Inherits System.EventArgs

    ''' <summary>
    ''' Leaves Data and NewData at the default of T, for example Nothing for a String or 0 for an
    ''' Integer, until they are set through the properties.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets only Data; NewData keeps the default of T.
    ''' </summary>
    Public Sub New(ByVal data As T)
        Me._data = data
    End Sub

    ''' <summary>
    ''' Holds two values of the same type, for example New(5, 7) gives Data = 5 and NewData = 7.
    ''' </summary>
    Public Sub New(ByVal data As T, ByVal newData As T)
        Me._data = data
        Me._newData = newData
    End Sub

    <DataMember()> _
    Private _data As T
    <DataMember()> _
    Private _newData As T

    Public Property Data() As T
        Get
            Return Me._data
        End Get
        Set(ByVal Value As T)
            Me._data = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the two-value constructor or this setter fills NewData.
    ''' </summary>
    Public Property NewData() As T
        Get
            Return Me._newData
        End Get
        Set(ByVal Value As T)
            Me._newData = Value
        End Set
    End Property

End Class

''' <summary>
''' Carries two values of independent types; T and K map to First and Second.
''' </summary>
Public Class EventArgs(Of T, K)
    Inherits System.EventArgs

    ''' <summary>
    ''' With no parameterless constructor declared, callers must supply both values at creation, and
    ''' the setters can replace them later.
    ''' </summary>
    Public Sub New(ByVal first As T, ByVal second As K)
        Me._first = first
        Me._second = second
    End Sub

    Private _first As T
    Private _second As K

    Public Property First() As T
        Get
            Return Me._first
        End Get
        Set(ByVal Value As T)
            Me._first = Value
        End Set
    End Property

    Public Property Second() As K
        Get
            Return Me._second
        End Get
        Set(ByVal Value As K)
            Me._second = Value
        End Set
    End Property

End Class

''' <summary>
''' Follows the same pattern as the two-value form and adds Third of type V; the constructor assigns
''' in order, so New(a, b, c) maps a, b and c to First, Second and Third.
''' </summary>
Public Class EventArgs(Of T, K, V)
    Inherits System.EventArgs

    Public Sub New(ByVal first As T, ByVal second As K, ByVal third As V)
        Me._first = first
        Me._second = second
        Me._third = third
    End Sub

    Private _first As T
    Private _second As K
    Private _third As V

    Public Property First() As T
        Get
            Return Me._first
        End Get
        Set(ByVal Value As T)
            Me._first = Value
        End Set
    End Property

    Public Property Second() As K
        Get
            Return Me._second
        End Get
        Set(ByVal Value As K)
            Me._second = Value
        End Set
    End Property

    Public Property Third() As V
        Get
            Return Me._third
        End Get
        Set(ByVal Value As V)
            Me._third = Value
        End Set
    End Property

End Class

''' <summary>
''' Four independent types map T, K, V and X to First through Fourth; none of the multi-value forms
''' carries data contract attributes.
''' </summary>
Public Class EventArgs(Of T, K, V, X)
    Inherits System.EventArgs

    Public Sub New(ByVal first As T, ByVal second As K, ByVal third As V, ByVal fourth As X)
        Me._first = first
        Me._second = second
        Me._third = third
        Me._fourth = fourth
    End Sub

    Private _first As T
    Private _second As K
    Private _third As V
    Private _fourth As X

    Public Property First() As T
        Get
            Return Me._first
        End Get
        Set(ByVal Value As T)
            Me._first = Value
        End Set
    End Property

    Public Property Second() As K
        Get
            Return Me._second
        End Get
        Set(ByVal Value As K)
            Me._second = Value
        End Set
    End Property

    Public Property Third() As V
        Get
            Return Me._third
        End Get
        Set(ByVal Value As V)
            Me._third = Value
        End Set
    End Property

    Public Property Fourth() As X
        Get
            Return Me._fourth
        End Get
        Set(ByVal Value As X)
            Me._fourth = Value
        End Set
    End Property

End Class

''' <summary>
''' Holds five values; Fifth holds the Y argument.
''' </summary>
Public Class EventArgs(Of T, K, V, X, Y)
    Inherits System.EventArgs

    Public Sub New(ByVal first As T, ByVal second As K, ByVal third As V, ByVal fourth As X, ByVal fifth As Y)
        Me._first = first
        Me._second = second
        Me._third = third
        Me._fourth = fourth
        Me._fifth = fifth
    End Sub

    Private _first As T
    Private _second As K
    Private _third As V
    Private _fourth As X
    Private _fifth As Y

    Public Property First() As T
        Get
            Return Me._first
        End Get
        Set(ByVal Value As T)
            Me._first = Value
        End Set
    End Property

    Public Property Second() As K
        Get
            Return Me._second
        End Get
        Set(ByVal Value As K)
            Me._second = Value
        End Set
    End Property

    Public Property Third() As V
        Get
            Return Me._third
        End Get
        Set(ByVal Value As V)
            Me._third = Value
        End Set
    End Property

    Public Property Fourth() As X
        Get
            Return Me._fourth
        End Get
        Set(ByVal Value As X)
            Me._fourth = Value
        End Set
    End Property

    Public Property Fifth() As Y
        Get
            Return Me._fifth
        End Get
        Set(ByVal Value As Y)
            Me._fifth = Value
        End Set
    End Property

End Class

''' <summary>
''' Holds six values, mapping T, K, V, X, Y and Z in constructor order to First through the sixth
''' property.
''' </summary>
Public Class EventArgs(Of T, K, V, X, Y, Z)
    Inherits System.EventArgs

    Public Sub New(ByVal first As T, ByVal second As K, ByVal third As V, ByVal fourth As X, ByVal fifth As Y, ByVal sixth As Z)
        Me._first = first
        Me._second = second
        Me._third = third
        Me._fourth = fourth
        Me._fifth = fifth
        Me._sixth = sixth
    End Sub

    Private _first As T
    Private _second As K
    Private _third As V
    Private _fourth As X
    Private _fifth As Y
    Private _sixth As Z

    Public Property First() As T
        Get
            Return Me._first
        End Get
        Set(ByVal Value As T)
            Me._first = Value
        End Set
    End Property

    Public Property Second() As K
        Get
            Return Me._second
        End Get
        Set(ByVal Value As K)
            Me._second = Value
        End Set
    End Property

    Public Property Third() As V
        Get
            Return Me._third
        End Get
        Set(ByVal Value As V)
            Me._third = Value
        End Set
    End Property

    Public Property Fourth() As X
        Get
            Return Me._fourth
        End Get
        Set(ByVal Value As X)
            Me._fourth = Value
        End Set
    End Property

    Public Property Fifth() As Y
        Get
            Return Me._fifth
        End Get
        Set(ByVal Value As Y)
            Me._fifth = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns or replaces the constructor's sixth argument, of type Z.
    ''' </summary>
    Public Property sixth() As Z
        Get
            Return Me._sixth
        End Get
        Set(ByVal Value As Z)
            Me._sixth = Value
        End Set
    End Property

End Class

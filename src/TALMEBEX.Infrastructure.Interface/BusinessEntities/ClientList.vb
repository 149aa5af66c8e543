Namespace BusinessEntities
    ''' <summary>
    ''' Serializable list of client entities, bindable as a list and searchable by property values.
    ''' </summary>
    <Serializable()>
    Public Class ClientList(Of T)
        Inherits List(Of T)

        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of T))
            MyBase.New(items)
        End Sub

        ''' <summary>
        ''' The first item whose properties, named by the keys, equal every value of the table.
        ''' </summary>
        Public Function FindFirstInTheList(ByVal criteria As Hashtable) As T
            Return Me.FirstOrDefault(Function(item) criteria.Keys.Cast(Of String)().All(
                Function(key) Object.Equals(item.GetType().GetProperty(key).GetValue(item, Nothing), criteria(key))))
        End Function
    End Class
End Namespace

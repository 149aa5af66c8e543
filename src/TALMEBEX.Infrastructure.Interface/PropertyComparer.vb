' Sorts objects of type T by one public property, picked by name at construction and read through
' reflection on each comparison. Compare reads both property values and hands them to
' CompareAscending, whose result CompareDescending negates when the direction is descending.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.CompilerServices

#Region " String Comparison "

''' <summary>
''' Class used to compare object using Generics
''' </summary>
Public Class PropertyComparer(Of T)
    Inherits Generic.Comparer(Of T)

    ''' <summary>
    ''' Resolved once from the name; if T has no public property by that name, GetProperty leaves
    ''' this Nothing.
    ''' </summary>
    Private _property As PropertyInfo
    Private _direction As ListSortDirection

    Public Sub New(ByVal [property] As String, ByVal direction As ListSortDirection)
        _property = GetType(T).GetProperty([property])
        _direction = direction
    End Sub

    Public Overrides Function Compare(ByVal xWord As T, ByVal yWord As T) As Integer
        Dim retVal As Integer = 0

        Dim xValue As Object = _property.GetValue(xWord, Nothing)
        Dim yValue As Object = _property.GetValue(yWord, Nothing)

        If _direction = System.ComponentModel.ListSortDirection.Ascending Then
            retVal = CompareAscending(xValue, yValue)
        Else
            retVal = CompareDescending(xValue, yValue)
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Uses the objects' own Equals, not the chosen property, as GetHashCode below does too.
    ''' </summary>
    Public Overloads Function Equals(ByVal xWord As T, ByVal yWord As T) As Boolean
        Return xWord.Equals(yWord)
    End Function

    Public Overloads Function GetHashCode(ByVal obj As T) As Integer
        Return obj.GetHashCode
    End Function

    Private Function CompareAscending(ByVal xValue As Object, ByVal yValue As Object) As Integer
        Dim result As Integer

        ' If values implement IComparer.
        If xValue IsNot Nothing AndAlso yValue IsNot Nothing AndAlso TypeOf xValue Is IComparable Then
            ' Tried first, so comparable values never reach the string fallback.
            result = (TryCast(xValue, IComparable)).CompareTo(yValue)

            ' If values don't implement IComparer but are equivalent.
        ElseIf xValue IsNot Nothing AndAlso yValue IsNot Nothing AndAlso xValue.Equals(yValue) Then
            result = 0

        ElseIf xValue Is Nothing AndAlso yValue Is Nothing Then
            result = 0
        ElseIf xValue IsNot Nothing AndAlso yValue Is Nothing Then
            ' A value sorts before Nothing, so ascending order puts empty values last and
            ' descending puts them first.
            result = -1
        ElseIf xValue Is Nothing AndAlso yValue IsNot Nothing Then
            result = 1
        Else
            ' Values don't implement IComparer and are not equivalent
            ' so compare as string values.
            Dim xAsString As String = xValue.ToString()
            Dim yAsString As String = yValue.ToString()
            ' Text comparison in the current culture, e.g. text 10 sorts before text 9.
            result = xAsString.CompareTo(yAsString)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Negation flips the order, e.g. 3 against 5 gives -1 ascending and 1 here.
    ''' </summary>
    Private Function CompareDescending(ByVal xValue As Object, ByVal yValue As Object) As Integer
        ' Return result adjusted for ascending or descending sort order ie
        ' multiplied by 1 for ascending or -1 for descending.
        Return CompareAscending(xValue, yValue) * -1
    End Function
End Class

#End Region

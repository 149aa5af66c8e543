' Carries print jobs as plain data: a PrintJob owns pages, each PrintPage owns lines, and each
' PrintLine owns PrintObject items placed at a horizontal X. A PrintObject holds text with a font
' and brush, while a PrintObjectLine holds a pen and a second X and sets the IsLine flag, so both
' kinds share one list. SplitStringByLengthAndCRLF cuts text into pieces no longer than a given
' character count. Nothing here draws.
Imports System.Drawing
Imports System.Windows.Forms


Namespace BusinessEntities

    Public Class PrintSystemHelper
        ''' <summary>
        ''' CR and LF split separately and empty entries are dropped, so CRLF, a lone LF and blank
        ''' lines all end a piece without yielding an empty one. Each piece is then cut into
        ''' maxLen-character chunks, shorter remainder last: ABCDEFG, a blank line, then HI, with
        ''' maxLen 3, gives ABC, DEF, G, HI.
        ''' </summary>
        Public Shared Function SplitStringByLengthAndCRLF(ByVal stringToSplit As String, ByVal maxLen As Integer) As Generic.List(Of String)
            Dim result As New Generic.List(Of String)
            Dim strings As String() = stringToSplit.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)

            For Each s As String In strings
                ' maxLen must be greater than zero for this loop to end; reassigning s changes
                ' only the local variable, not the array.
                Do Until s.Length <= maxLen
                    'Carve our a segment that is maxLen elements long and add it to the array
                    'and remove it from the original string
                    result.Add(s.Substring(0, maxLen))
                    s = s.Remove(0, maxLen)
                Loop
                ' Pieces are never empty after RemoveEmptyEntries, so this only skips an empty
                ' remainder, as when ABCDEF with maxLen 3 leaves nothing after DEF.
                If s.Length > 0 Then
                    result.Add(s)
                End If
            Next

            Return result
        End Function

        Public Class PrintJob
            Private _pages As New Generic.List(Of PrintPage)
            Public Property Pages() As Generic.List(Of PrintPage)
                Get
                    Return _pages
                End Get
                Set(ByVal value As Generic.List(Of PrintPage))
                    _pages = value
                End Set
            End Property
        End Class


        Public Class PrintPage
            Private _lines As New Generic.List(Of PrintLine)


            Public Sub New()
            End Sub

            ''' <summary>
            ''' The list is stored by reference, not copied, so Lines and the caller's list are one
            ''' object and Add changes both.
            ''' </summary>
            Public Sub New(ByVal lines As Generic.List(Of PrintLine))
                _lines = lines
            End Sub

            Public Sub Add(ByVal line As PrintLine)
                _lines.Add(line)
            End Sub

            Public Property Lines() As Generic.List(Of PrintLine)
                Get
                    Return _lines
                End Get
                Set(ByVal value As Generic.List(Of PrintLine))
                    _lines = value
                End Set
            End Property
        End Class

        Public Class PrintLine
            Private _data As Generic.List(Of PrintObject)
            Private _line As Boolean

            ''' <summary>
            ''' Both constructors create the list, so Items is never Nothing; Items is read-only,
            ''' but the list it returns can still be changed.
            ''' </summary>
            Public Sub New(ByVal pobject As PrintObject)
                _data = New Generic.List(Of PrintObject)
                _data.Add(pobject)
            End Sub

            Public Sub New()
                _data = New Generic.List(Of PrintSystemHelper.PrintObject)
            End Sub

            Public Sub Add(ByVal pobject As PrintObject)
                _data.Add(pobject)
            End Sub

            Public ReadOnly Property Items() As Generic.List(Of PrintObject)
                Get
                    Return _data
                End Get
            End Property
        End Class

        Public Class PrintObject
            Private _text As String
            Private _font As Font
            Private _brush As Brush
            Private _x As Single
            ''' <summary>
            ''' Friend, so only code in this assembly, such as the PrintObjectLine constructor, can
            ''' set it; objects built by the PrintObject constructors keep it False.
            ''' </summary>
            Friend _thisIsALine As Boolean


            Public Sub New(ByVal text As String, ByVal font As Font, ByVal brush As Brush, ByVal x As Single)
                _text = text
                _font = font
                _brush = brush
                _x = x
            End Sub

            Public Sub New()

            End Sub

            Public Property Text() As String
                Get
                    Return _text
                End Get
                Set(ByVal value As String)
                    _text = value
                End Set
            End Property

            Public Property Font() As Font
                Get
                    Return _font
                End Get
                Set(ByVal value As Font)
                    _font = value
                End Set
            End Property

            Public Property Brush() As Brush
                Get
                    Return _brush
                End Get
                Set(ByVal value As Brush)
                    _brush = value
                End Set
            End Property

            Public Property X() As Single
                Get
                    Return _x
                End Get
                Set(ByVal value As Single)
                    _x = value
                End Set
            End Property

            Public ReadOnly Property IsLine() As Boolean
                Get
                    Return _thisIsALine
                End Get
            End Property
        End Class

        Public Class PrintObjectLine
            Inherits PrintObject
            Private _x2 As Single
            Private _pen As Pen


            Public Sub New(ByVal pen As Pen, ByVal argX As Single, ByVal argX2 As Single)
                MyBase.New()
                ' This makes IsLine return True; the start position goes into X, and Text, Font
                ' and Brush stay Nothing.
                MyBase._thisIsALine = True
                Me._pen = pen
                Me.X = argX
                Me._x2 = argX2
            End Sub

            Public ReadOnly Property Pen() As Object
                Get
                    Return Me._pen
                End Get
            End Property

            Public ReadOnly Property X2() As Object
                Get
                    Return Me._x2
                End Get
            End Property
        End Class


    End Class
End Namespace

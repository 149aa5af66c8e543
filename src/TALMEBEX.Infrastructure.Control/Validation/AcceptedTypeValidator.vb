Namespace Validation

    ''' <summary>
    ''' Checks characters and texts against an <see cref="AcceptedType"/>.
    ''' </summary>
    Public NotInheritable Class AcceptedTypeValidator

        Private Sub New()
        End Sub

        ''' <summary>True when the character may appear in a text of the given type.</summary>
        Public Shared Function IsAcceptedChar(ByVal c As Char, ByVal type As AcceptedType) As Boolean
            Dim code As Integer = AscW(c)
            Select Case type
                ' A minus passes at any position; its place is checked by the parse in
                ' IsAcceptedText.
                Case AcceptedType.Integer, AcceptedType.Short
                    Return Char.IsDigit(c) OrElse c = "-"c
                ' Char.IsDigit also takes non-ASCII decimal digits, which the invariant-culture
                ' parses in IsAcceptedText then refuse.
                Case AcceptedType.Byte, AcceptedType.DecimalNoPeriod
                    Return Char.IsDigit(c)
                Case AcceptedType.Decimal
                    Return Char.IsDigit(c) OrElse c = "."c OrElse c = "-"c
                Case AcceptedType.AlphaNumeric
                    Return Char.IsLetterOrDigit(c)
                Case AcceptedType.RegularCharacter
                    Return code < 128
                ' Codes 34, 44 and 59 are the double quote, comma and semicolon; 123 to 126 are
                ' the two braces, the pipe and the tilde.
                Case AcceptedType.NoPipesOrQuotes
                    Return code < 128 AndAlso code <> 34 AndAlso code <> 44 AndAlso code <> 59 AndAlso (code < 123 OrElse code > 126)
                ' WeakString and any other value accept every character.
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>True when every character is accepted and a number fits its type. An empty text is accepted.</summary>
        Public Shared Function IsAcceptedText(ByVal text As String, ByVal type As AcceptedType) As Boolean
            ' Nothing and an empty text both count as accepted, so an empty field passes every
            ' type.
            If String.IsNullOrEmpty(text) Then Return True
            For Each c As Char In text
                If Not IsAcceptedChar(c, type) Then Return False
            Next
            ' Invariant culture makes the period the decimal separator whatever the user's
            ' culture.
            Dim inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            Select Case type
                Case AcceptedType.Integer
                    ' Only a leading sign parses, so "5-" fails here though each character passed,
                    ' and "2147483648" fails by overflow.
                    Return Integer.TryParse(text, Globalization.NumberStyles.AllowLeadingSign, inv, Nothing)
                Case AcceptedType.Short
                    Return Short.TryParse(text, Globalization.NumberStyles.AllowLeadingSign, inv, Nothing)
                Case AcceptedType.Byte
                    ' NumberStyles.None refuses any sign or space; "255" passes, "256" overflows
                    ' and fails.
                    Return Byte.TryParse(text, Globalization.NumberStyles.None, inv, Nothing)
                Case AcceptedType.Decimal, AcceptedType.DecimalNoPeriod
                    Return Decimal.TryParse(text, Globalization.NumberStyles.Number, inv, Nothing)
                Case Else
                    Return True
            End Select
        End Function

    End Class

End Namespace

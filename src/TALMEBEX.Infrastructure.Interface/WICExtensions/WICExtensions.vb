Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace WICExtensions

    ''' <summary>
    ''' String comparison extension for both case sensitive and insensitive comparisons
    ''' </summary>
    Public Module WICExtensions

        ''' <summary>
        ''' Checks if a string is equal to the other precisely
        ''' </summary>
        ''' <param name="sourceString">The string to be on the left side of the comparison</param>
        ''' <param name="comparerString">The string to be on the right side of the comparison</param>
        ''' <returns>'True' if sourceString is equal to comparerString, otherwise 'False'</returns>
        ''' <remarks>This method is not case sensitive and will ignore spaces at either end of the input strings</remarks>
        <Runtime.CompilerServices.Extension(), Obsolete("Replace this method with the <c>IsEqual<c> Extension Method instead")>
        Public Function EqualsMe(ByVal sourceString As String, ByVal comparerString As String) As Object
            ' Same test as IsEqual, but the Boolean comes back boxed As Object. A Nothing
            ' sourceString gives False; comparerString is trimmed without a check and must not be
            ' Nothing.
            Dim result As Boolean = False

            If sourceString IsNot Nothing Then
                result = sourceString.Trim.Equals(comparerString.Trim, StringComparison.CurrentCultureIgnoreCase)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Checks if a string is equal to the other precisely
        ''' </summary>
        ''' <param name="sourceString">The string to be on the left side of the comparison</param>
        ''' <param name="comparerString">The string to be on the right side of the comparison</param>
        ''' <returns>'True' if sourceString is equal to comparerString, otherwise 'False'</returns>
        ''' <remarks>This method is not case sensitive and will ignore spaces at either end of the input strings</remarks>
        <Runtime.CompilerServices.Extension()>
        Public Function IsEqual(ByVal sourceString As String, ByVal comparerString As String) As Boolean
            Dim result As Boolean = False

            If sourceString IsNot Nothing Then
                ' Case is ignored under the current culture and outer whitespace is dropped, so "
                ' Ab " equals "ab". A Nothing sourceString gives False; comparerString must not be
                ' Nothing.
                result = sourceString.Trim.Equals(comparerString.Trim, StringComparison.CurrentCultureIgnoreCase)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Assigns a value of length <c>n</c> to a String.
        ''' </summary>
        ''' <param name="value">The parameter which is being assigned</param>
        ''' <returns>String of length <c>n</c></returns>
        ''' <remarks>Used to pad a string value with trailing spaces until it reaches a given string length. This method is primarily used to store values in a database 
        ''' at an expected string Length. For example, in the database ClientId is expected to be of length 4 always and when one searches or stores ClientIds, they
        ''' have to be converted to strings of length <c>4</c> irrespective of whether the ClientId is of length X (where X may be less than 4). a user searching on a ClientId (of length 2) will
        ''' try to search on the ClientId of length 2 while the expected length may still be <c>4</c>. This method will pad the input string ClientId with trailing spaces till
        ''' it reaches the given length of <c>n</c>. If Length(value) > n, the String will be returned unaltered. In testing, the method ComputeStringLength can be used to 
        ''' check that a String is of length <c>n</c> and thus properly padded.
        ''' </remarks>
        <Runtime.CompilerServices.Extension()>
        Public Function AssignCode(ByVal value As String) As String
            ' Pads to exactly four characters, so "42" becomes "42  ". Longer values come back
            ' unchanged, and value must not be Nothing.
            Return value.PadRight(4)
        End Function


#Region "ClientList"

        <Runtime.CompilerServices.Extension()>
        Public Sub ReplaceRange(Of T)(ByRef source As ClientList(Of T), ByVal range As IEnumerable(Of T))

            ' The copy is taken before Clear, so a range drawn from source itself still carries
            ' its items into the new list.
            Dim list As ClientList(Of T) = New ClientList(Of T)(range)

            ' Clear empties the original instance, so any other reference to it sees an empty
            ' list. Only the variable passed ByRef is pointed at the new list.
            source.Clear()
            source = list
            list = Nothing
        End Sub

#End Region


        <Runtime.CompilerServices.Extension()>
        Public Sub ReplaceTarget(Of T)(ByRef source As List(Of T), ByVal target As T, ByVal replacement As T)

            ' target must be present. The replacement takes target's old position, so replacing b
            ' in a, b, c gives a, x, c. Only the first occurrence is replaced.
            Dim index As Integer = source.IndexOf(target)

            'remove the target
            source.Remove(target)
            'Insert the replacement
            source.Insert(index, replacement)
        End Sub

        ''' <summary>
        ''' Converts DateTimeOffset to DateTime
        ''' </summary>
        ''' <param name="nullableDTO"><see cref="Nullable(Of DateTimeOffset)"/></param>
        ''' <returns><see cref="Nullable(Of DateTime)"/></returns>
        ''' <remarks>Constructs exact copy of input <c>Nullable(Of DateTimeOffset)</c> by
        ''' creating a new <c>Nullable(Of DateTime)</c> with the value from the input.
        ''' </remarks>
        <Runtime.CompilerServices.Extension()>
        Public Function GetDateTime(ByVal nullableDTO As Nullable(Of DateTimeOffset)) As Nullable(Of DateTime)

            Dim dateTimeValue As Nullable(Of DateTime) = New Nullable(Of DateTime)()

            If nullableDTO.HasValue Then
                ' DateTimeOffset.DateTime keeps the clock time as written and drops the offset:
                ' 23:30 at +02:00 stays 23:30, with Kind Unspecified.
                dateTimeValue = New Nullable(Of DateTime)(nullableDTO.Value.DateTime)
            End If

            Return dateTimeValue
        End Function

        ''' <summary>
        ''' Extracts and converts only Date portion of the DateTimeOffset to DateTime
        ''' </summary>
        ''' <param name="nullableDTO"><see cref="Nullable(Of DateTimeOffset)"/></param>
        ''' <returns><see cref="Nullable(Of DateTime)"/></returns>
        ''' <remarks><c>GetDateOnly</c> converts Date portion of <c>Nullable(Of DateTimeOffset)</c>  to <c>DateTime</c> by extracting out the Date
        ''' value of Nullable(Of DateTime)() and subsequently constructing a  new <c>Nullable(Of DateTime)</c> with this extracted value.
        ''' </remarks>
        <Runtime.CompilerServices.Extension()>
        Public Function GetDateOnly(ByVal nullableDTO As Nullable(Of DateTimeOffset)) As Nullable(Of DateTime)

            Dim dateTimeValue As Nullable(Of DateTime) = New Nullable(Of DateTime)()

            If nullableDTO.HasValue Then
                ' The day comes from the clock time as written, not from UTC, so 00:30 at +02:00
                ' keeps its own day.
                dateTimeValue = New Nullable(Of DateTime)(nullableDTO.Value.Date)
            End If

            Return dateTimeValue
        End Function

        ''' <summary>
        ''' Function to compare two Nullable(Of DateTime) objects.
        ''' </summary>
        ''' <param name="sourceDate">The source Date on the left side of the equals sign</param>
        ''' <param name="compareDate">The compare date on the right side of the equals sign</param>
        ''' <returns>True if equal, False otherwise</returns>
        ''' <remarks>
        ''' ALGO:
        ''' <list type="number">
        '''  <item>
        ''' <term>SourceValue is Nothing (ie HasValue = False) and CompareValue is Nothing (ie HasValue = False) => return True</term>
        '''   </item>
        '''   <item>
        ''' <term>SourceValue is NOT Nothing (ie HasValue = True) and CompareValue is Nothing (ie HasValue = False) => return False</term>
        '''   </item>
        '''   <item>
        '''  <term>SourceValue is Nothing (ie HasValue = False) and CompareValue is NOT Nothing (ie HasValue = True) => return False</term>
        '''   </item>
        '''   <item>
        '''  <term>SourceValue is NOT Nothing (ie HasValue = True) and CompareValue is NOT Nothing (ie HasValue = True) => Check if SourceValue = CompareValue</term>
        '''   </item>
        '''   </list>
        '''
        ''' Per the TALMEBEXFramework IDTO objects have NO timestamp. That is if the client operating system is set with Daylight Saving as True
        ''' the conversion of IDTO objects to DTO happens by ignoring that 1 hour difference. Thus for sake of simplicity only the Date portion of the Nullable(Of DateTime)
        ''' is considered when comparing two Nullable(Of DateTime) values (see IDTO for elaboration). Thus TALMEBEXFramework recommends that the equality comparison operations
        ''' for IDTO objects, namely Nullable(Of DateTime)() should be performed on the DATE PART only. TALMEBEXFramework provides a method for comparing Nullable(Of DateTime)
        ''' objects called <seealso cref="NullableEquals(sourceDate:=DateTime?, compareDate:=DateTime?)"/>Hence if Equals/Not Equals comparison is required
        ''' on any property/field of IDTO object (of type Nullable(Of DateTime)), Developers should call the NullableEquals() method rather
        ''' than ever using the '=' or '<>' equals operator.
        ''' </remarks>
        <Runtime.CompilerServices.Extension()>
        Public Function NullableEquals(ByVal sourceDate As Nullable(Of DateTime), ByVal compareDate As Nullable(Of DateTime)) As Boolean

            Dim result As Boolean = False

            ' Only the calendar day is compared, so 08:00 and 17:45 on the same day are equal. Two
            ' missing values also count as equal.
            If (Not sourceDate.HasValue AndAlso Not compareDate.HasValue) = True Then
                result = True
            ElseIf (sourceDate.HasValue AndAlso Not compareDate.HasValue) = True OrElse
                    (Not sourceDate.HasValue AndAlso compareDate.HasValue) = True Then
                result = False
            Else
                result = sourceDate.Value.Date.Equals(compareDate.Value.Date)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Function to compare two Nullable(Of DateTimeOffset) objects.
        ''' </summary>
        ''' <param name="sourceDate">The source DTO on the left side of the equals sign</param>
        ''' <param name="compareDate">The compare date on the right side of the equals sign</param>
        ''' <returns>True if equal, False otherwise</returns>
        ''' <remarks>
        ''' ALGO:
        ''' <list type="number">
        '''  <item>
        ''' <term>SourceValue is Nothing (ie HasValue = False) and CompareValue is Nothing (ie HasValue = False) => return True</term>
        '''   </item>
        '''   <item>
        ''' <term>SourceValue is NOT Nothing (ie HasValue = True) and CompareValue is Nothing (ie HasValue = False) => return False</term>
        '''   </item>
        '''   <item>
        '''  <term>SourceValue is Nothing (ie HasValue = False) and CompareValue is NOT Nothing (ie HasValue = True) => return False</term>
        '''   </item>
        '''   <item>
        '''  <term>SourceValue is NOT Nothing (ie HasValue = True) and CompareValue is NOT Nothing (ie HasValue = True) => Check if SourceValue = CompareValue</term>
        '''   </item>
        '''   </list>
        ''' </remarks>
        <Runtime.CompilerServices.Extension()>
        Public Function NullableDTOEquals(ByVal sourceDate As Nullable(Of DateTimeOffset), ByVal compareDate As Nullable(Of DateTimeOffset)) As Boolean

            Dim result As Boolean = False

            If (Not sourceDate.HasValue AndAlso Not compareDate.HasValue) = True Then
                result = True
            ElseIf (sourceDate.HasValue AndAlso Not compareDate.HasValue) = True OrElse
                    (Not sourceDate.HasValue AndAlso compareDate.HasValue) = True Then
                result = False
            Else
                ' DateTimeOffset.Equals compares the UTC instant, so 10:00 at +01:00 equals 09:00
                ' at +00:00 even though the offsets differ.
                result = sourceDate.Value.Equals(compareDate.Value)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Function to compare two Nullable(Of DateTimeOffset) objects after converting to UTC.
        ''' </summary>
        ''' <param name="sourceDate">The source DTO on the left side of the equals sign</param>
        ''' <param name="compareDate">The compare date on the right side of the equals sign</param>
        ''' <returns>True if equal, False otherwise</returns>
        ''' <remarks>This function is exposed to provide value equality of the input IDTO preperties (which happens for some reason to construct 
        ''' different UTC time from the input user entered time. Pleae go thorough the tests in the DataTranformer (DTO_Test).
        ''' This also works for Nullable(Of DateTime). The processing logic is as follows:
        ''' <list type="number">
        '''  <item>
        ''' <term>Convert to UTC</term>
        '''   </item>
        '''   <item>
        ''' <term>Extract Date portion only</term>
        '''   </item>
        '''   <item>
        ''' <term>Compare</term>
        '''   </item>
        '''   </list>
        ''' </remarks>
        <Runtime.CompilerServices.Extension()>
        Public Function NullableDTOConvertAndEquals(ByVal sourceDate As Nullable(Of DateTimeOffset), ByVal compareDate As Nullable(Of DateTimeOffset)) As Boolean

            Dim sourceUtcDate As Nullable(Of DateTime)
            Dim compareUtcDate As Nullable(Of DateTime)

            If sourceDate.HasValue Then
                ' Converting to UTC before taking the date can shift the day: 00:30 at +02:00 is
                ' 22:30 UTC on the day before. A missing input leaves its local empty, and
                ' NullableEquals counts that as a match only when both are missing.
                sourceUtcDate = New Nullable(Of DateTime)(sourceDate.Value.ToUniversalTime().Date)
            End If

            If compareDate.HasValue Then
                compareUtcDate = New Nullable(Of DateTime)(compareDate.Value.ToUniversalTime().Date)
            End If

            Return NullableEquals(sourceUtcDate, compareUtcDate)
        End Function

        ''' <summary>
        ''' Function to compare two DateTime objects.
        ''' </summary>
        ''' <param name="sourceDate">The source DateTime object on the left side of the equals sign</param>
        ''' <param name="compareDate">The compare date on the right side of the equals sign</param>
        ''' <returns>True if equal, False otherwise</returns>
        ''' <remarks>
        ''' If for some reason developers need to compare two DateTime objects, use this method instead of the '=' or '<>' comparision operator
        ''' </remarks>
        <Runtime.CompilerServices.Extension()>
        Public Function CompareDateTime(ByVal sourceDate As DateTime, ByVal compareDate As DateTime) As Boolean
            ' Matches to the whole second. Milliseconds and Kind are ignored, so 10:15:30.100 and
            ' 10:15:30.900 are equal.
            Return (DateTime.Compare(sourceDate.Date, compareDate.Date) = 0 And
                    sourceDate.Hour = compareDate.Hour And
                    sourceDate.Minute = compareDate.Minute And
                    sourceDate.Second = compareDate.Second)

        End Function


        ''' <summary>
        ''' Converts a String representation of a DateTimeOffset to DateTime IGNORING the timestamp.
        ''' </summary>
        ''' <param name="source">String that represents a DateTimeOffset</param>
        ''' <returns>Nullable(Of DateTime)</returns>
        <Runtime.CompilerServices.Extension()>
        Public Function ToDateFromDTOWithoutOffset(ByVal source As String) As Nullable(Of DateTime)
            ' Blank or Nothing input returns a value holding DateTime.MinValue, not an empty
            ' Nullable. Callers have to test for MinValue, because HasValue is always True.
            Dim result As DateTime = Nothing

            If Not String.IsNullOrWhiteSpace(source) Then
                ' The day is read from the text's own clock time, so the offset never moves it.
                ' Text that cannot be parsed raises FormatException.
                result = DateTimeOffset.Parse(source).Date
            End If

            Return New Nullable(Of DateTime)(result)
        End Function

        ''' <summary>
        ''' Converts an Object into DateTime.
        ''' </summary>
        ''' <param name="source">Object</param>
        ''' <returns>Nullable(Of DateTime)</returns>
        <Runtime.CompilerServices.Extension()>
        Public Function ToDateFromDTOWithoutOffset(ByVal source As Object) As Nullable(Of DateTime)

            Dim result As DateTime = Nothing
            ' Nothing and DBNull are screened here. Blank text reaches Parse as empty text and
            ' fails there, and ToString formats dates in the current culture.
            If source IsNot Nothing AndAlso Not IsDBNull(source) Then
                'Convert to Date
                result = DateTimeOffset.Parse(source.ToString()).Date
            End If

            Return New Nullable(Of DateTime)(result)
        End Function

    End Module

End Namespace

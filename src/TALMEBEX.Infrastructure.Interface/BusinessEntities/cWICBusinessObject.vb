Imports System.ComponentModel

Namespace BusinessEntities
    'Note: please do not add Runtime.Serialization attribute for its descedents; otherwise, reading from xml file will dirty the object right from beginning!
    ''' <summary>
    ''' This is the BaseBusiness Object (for all Data Objects) that contains the CommonProperties
    ''' Also this class contains the common Functions associated with the Business Object.
    ''' </summary>
    ''' <remarks></remarks>

    <Serializable()> Public Class cWICBusinessObject
        Implements IDisposable

#Region "Variable Declarations"
        Private _modifiedUserName As String
        Private _modifiedDate As String
        Private _localInsertDt As DateTime
        Private _localModifiedDt As DateTime
        Private _localModifiedDate As String

        Private _isNew As Boolean
        Private _isChanged As Boolean

        ''' <summary>
        ''' Maps each property name to the value it had when loaded. isNew, isChanged and
        ''' IsChangedByUser all read this table. A key is matched to a property by its ToString
        ''' text.
        ''' </summary>
        Private _originalValues As New Hashtable()
        ''' <summary>
        ''' Maps each property name to the value it was given when the object was created. Only
        ''' AreDefaultsChanged reads this table.
        ''' </summary>
        Private _defaultValues As New Hashtable()

        'Collection of properties that can be skipped while checking IsChanged.
        Protected _skippedProperties As Generic.List(Of String)
        ''' <summary>
        ''' Dispose(Boolean) sets this, so a second call leaves the already cleared tables alone.
        ''' </summary>
        Private disposedValue As Boolean = False        ' To detect redundant calls

#End Region

#Region "Properites"

        ''' <summary>
        ''' This is True exactly while OriginalValues is empty, so loading the originals is what
        ''' makes a new object count as existing. After Dispose the table is Nothing and this
        ''' throws.
        ''' </summary>
        Public ReadOnly Property isNew() As Boolean
            Get
                Return (_originalValues.Count = 0)
            End Get
        End Property

        ''' <summary>
        ''' Reading this always compares against OriginalValues with no properties skipped. Use
        ''' IsChangedByUser to honour _skippedProperties.
        ''' </summary>
        Public Property isChanged() As Boolean
            Get
                Return IsObjectChanged()
            End Get
            Set(ByVal Value As Boolean)
                _isChanged = Value
            End Set
        End Property

        ''' <summary>
        ''' An object with no recorded defaults reports True here, not False.
        ''' </summary>
        Public ReadOnly Property AreDefaultsChanged As Boolean
            Get
                Return IsDefaultChanged()
            End Get
        End Property

        ''' <summary>
        ''' The getter returns the live table, so a caller that adds or removes entries changes what
        ''' isNew and isChanged report.
        ''' </summary>
        Public Property OriginalValues() As Hashtable
            Get
                Return _originalValues
            End Get
            Set(ByVal Value As Hashtable)
                _originalValues = Value
            End Set
        End Property

        Public Property DefaultValues() As Hashtable
            Get
                Return _defaultValues
            End Get
            Set(ByVal Value As Hashtable)
                _defaultValues = Value
            End Set
        End Property

        Public Property LocalModifiedDt() As DateTime
            Get
                Return _localModifiedDt
            End Get
            Set(ByVal Value As DateTime)
                _localModifiedDt = Value
            End Set
        End Property

        Public Property LocalInsertDt() As DateTime
            Get
                Return _localInsertDt
            End Get
            Set(ByVal Value As DateTime)
                _localInsertDt = Value
            End Set
        End Property

        Public Property ModifiedUserName() As String
            Get
                Return _modifiedUserName
            End Get
            Set(ByVal Value As String)
                _modifiedUserName = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns "Unknown" when no user name is set, whether it is Nothing or empty.
        ''' </summary>
        Public ReadOnly Property ModifiedUserNameReadOnly() As String
            Get
                Dim userName As String = ""
                If ModifiedUserName Is Nothing OrElse ModifiedUserName = "" Then
                    userName = "Unknown"
                Else
                    userName = ModifiedUserName
                End If
                Return userName
            End Get
        End Property

        Public Property ModifiedDate() As String
            Get
                Return _modifiedDate
            End Get
            Set(ByVal Value As String)
                _modifiedDate = Value
            End Set
        End Property

        Public Property LocalModifiedDate() As String
            Get
                Return _localModifiedDate
            End Get
            Set(ByVal Value As String)
                _localModifiedDate = Value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Determine if the object has been changed.
        ''' </summary>
        ''' <returns>Returns true if the object has been changed; Otherwise, return false</returns>
        ''' <remarks></remarks>
        Public Function IsChangedByUser() As Boolean

            ' _skippedProperties may be Nothing, and then every property is compared. Names in the
            ' list must match the OriginalValues keys exactly, including case.
            Return IsObjectChanged(_skippedProperties)

        End Function

        ''' <summary>
        ''' Check if any value is changed against default values 
        ''' </summary>
        ''' <returns></returns>
        Private Function IsDefaultChanged() As Boolean
            ' Compares each current property value with its recorded default and stops at the
            ' first difference. A key with no property of that name is ignored.
            Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me)
            Dim enumerator As IEnumerator = _defaultValues.Keys.GetEnumerator()
            ' Starts as True when the table is empty, so the loop never runs and an empty table
            ' counts as changed.
            Dim defaultsChanged As Boolean = (_defaultValues.Count <= 0)

            ' Default values may be set to "" which will represent a null value
            ' or in the case of a non-nullable type such as payment type ID
            ' which has a default of 5 as set by New procedures

            Do While enumerator.MoveNext() And Not defaultsChanged
                Dim defaultValue As Object = _defaultValues(enumerator.Current)
                Dim prop As System.ComponentModel.PropertyDescriptor = props(enumerator.Current.ToString())
                If prop IsNot Nothing Then
                    ' A boxed Nullable arrives as its underlying type or as Nothing, so Equals
                    ' below compares plain values. A default stored as Integer 5 never equals a
                    ' Decimal property holding 5, so defaults must be stored in the property's own
                    ' type.
                    If (prop.PropertyType.Name = "Nullable`1") Then
                        'Check if default is set to Nullable and so has no value and the value is also null
                        If (defaultValue Is Nothing AndAlso (prop.GetValue(Me) Is Nothing)) Then
                            'Default was set to null, value is null no further checks needed
                        Else
                            'Default is changed as one of the two cases if false not changed
                            If (defaultValue Is Nothing) Then
                                defaultsChanged = True
                            ElseIf (prop.GetValue(Me) Is Nothing) Then
                                defaultsChanged = True
                            Else
                                If Not prop.GetValue(Me).Equals(defaultValue) Then
                                    defaultsChanged = True
                                End If
                            End If
                        End If
                    Else
                        ' For properties that are not Nullable, Nothing and "" count as the same.
                        ' A default of Nothing with a value of "", or a value of Nothing with a
                        ' default of "", is unchanged. A default of Nothing with a value of "A" is
                        ' changed. A non-string value against a default of Nothing never counts as
                        ' changed.
                        'Check if default is set to Nullable and so has no value and the value is also null
                        If (defaultValue Is Nothing AndAlso (prop.GetValue(Me) Is Nothing)) Then
                            'Default was set to null, value is null no further checks needed
                        Else
                            'Default is changed as one of the two cases if false not changed
                            If (defaultValue Is Nothing) Then
                                'A string value counts as changed only when it is not empty
                                If TypeOf prop.GetValue(Me) Is String AndAlso Not String.IsNullOrEmpty(CStr(prop.GetValue(Me))) Then
                                    defaultsChanged = True
                                End If
                            ElseIf (prop.GetValue(Me) Is Nothing) Then
                                'A string default counts as changed only when it is not empty
                                If TypeOf defaultValue Is String AndAlso Not String.IsNullOrEmpty(CStr(defaultValue)) Then
                                    defaultsChanged = True
                                End If
                            Else
                                If Not prop.GetValue(Me).Equals(defaultValue) Then
                                    defaultsChanged = True
                                End If
                            End If
                        End If

                    End If

                End If
            Loop

            Return defaultsChanged
        End Function

        ''' <summary>
        ''' Determine if the object has been changed.
        ''' </summary>
        ''' <returns>Returns true if the object has been changed; Otherwise, return false</returns>
        ''' <remarks></remarks>
        Private Function IsObjectChanged() As Boolean

            Return IsObjectChanged(Nothing)

        End Function

        ''' <summary>
        ''' Determine if the object has been changed.
        ''' </summary>
        ''' <param name="skippedProperties">Collection of propertyies that should be skipped while checking.</param>
        ''' <returns>Returns true if the object properties value, apart from the skipped properties, have been changed; Otherwise, return false</returns>
        ''' <remarks></remarks>
        Private Function IsObjectChanged(ByVal skippedProperties As Generic.List(Of String)) As Boolean

            ' Unlike the defaults check, an empty OriginalValues table means unchanged, and
            ' Nothing against "" always counts as a change.
            Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me)
            Dim enumerator As IEnumerator = _originalValues.Keys.GetEnumerator()
            Dim changed As Boolean = False

            ' Original values may be set to "" which will represent a null value
            ' or in the case of a non-nullable type such as payment type ID
            ' which has a default of 5 as set by New procedures

            While enumerator.MoveNext() And Not changed
                ' A list that is Nothing or empty means every key is compared.
                If skippedProperties Is Nothing _
                    OrElse skippedProperties.Count = 0 OrElse Not skippedProperties.Contains(enumerator.Current.ToString()) Then

                    Dim original As Object = _originalValues(enumerator.Current)
                    Dim prop As System.ComponentModel.PropertyDescriptor = props(enumerator.Current.ToString())
                    If prop IsNot Nothing Then

                        ' Both branches apply the same rule. An original stored in a different
                        ' boxed type from the property, such as Integer against Decimal, always
                        ' counts as changed.
                        If (prop.PropertyType.Name = "Nullable`1") Then
                            'Check if original is Nullable and so has no value and the value is also null
                            If (original Is Nothing AndAlso (prop.GetValue(Me) Is Nothing)) Then
                                'The original values was set to null, value is null no further checks needed
                            Else
                                'Original is Changed one of the two cases if false not changed
                                If (original Is Nothing) Then
                                    changed = True
                                ElseIf (prop.GetValue(Me) Is Nothing) Then
                                    changed = True
                                Else
                                    If Not prop.GetValue(Me).Equals(original) Then
                                        changed = True
                                    End If
                                End If
                            End If
                        Else
                            If (original Is Nothing AndAlso (prop.GetValue(Me) Is Nothing)) Then
                                'The original values was set to null, value is null no further checks needed
                            Else
                                'Original is Changed one of the two cases if false not changed
                                If (original Is Nothing) Then
                                    changed = True
                                ElseIf (prop.GetValue(Me) Is Nothing) Then
                                    changed = True
                                Else
                                    If Not prop.GetValue(Me).Equals(original) Then
                                        changed = True
                                    End If
                                End If
                            End If
                        End If

                    End If
                End If
            End While


            Return changed
        End Function

        ''' <summary>
        ''' Given a date this will return the last day of the month using Math.
        ''' </summary>
        ''' <param name="dCurrDate">The current date to convert</param>
        ''' <returns>The current date with month set as last day.</returns> 
        Public Function GetMonthLastDay(ByVal dCurrDate As DateTime) As DateTime
            ' The result is midnight on the last day of the same month, so the time of day is
            ' dropped. Any day in a 30-day month gives day 30.
            Dim intNumDays As Integer
            intNumDays = Date.DaysInMonth(dCurrDate.Year, dCurrDate.Month)
            Return DateSerial(dCurrDate.Year, dCurrDate.Month, intNumDays)
        End Function

        ''' <summary>
        ''' Given a date this will return the last day of the month using Math.
        ''' </summary>
        ''' <param name="dCurrDate">The current date to convert</param>
        ''' <returns>The current date with month set as last day.</returns> 
        Public Function GetMonthLastDay(ByVal dCurrDate As DateTimeOffset) As DateTimeOffset
            ' Year and month come from the input's own clock time. The result's offset is the
            ' local time zone's offset for that date, not the input's offset.
            Dim intNumDays As Integer
            intNumDays = Date.DaysInMonth(dCurrDate.Year, dCurrDate.Month)
            Return CType(DateSerial(dCurrDate.Year, dCurrDate.Month, intNumDays), DateTimeOffset)
        End Function

        ''' <summary>
        ''' Takes inches and pounds and returns kg/m² rounded to one decimal. For example, 60 in and
        ''' 100 lb give 1.524 m and 45.359 kg, and 45.359 / 2.322576 = 19.5296, which rounds to 19.5
        ''' (halves up). A zero height or weight returns 0 instead of dividing by zero.
        ''' </summary>
        Public Function CalculateBMI(ByVal heightInInches As Decimal, ByVal weightInPounds As Decimal) As Decimal
            'For Parent/Child IDHW Participants add IDHW BMI calculation
            Dim heightInMeters As Decimal = Nothing
            Dim weightInKilos As Decimal = Nothing
            Dim BMI As Decimal = Nothing

            heightInMeters = CDec(heightInInches * 0.0254)
            weightInKilos = CDec(weightInPounds * 0.45359)

            'For Task # 03185: added zero check.
            If heightInMeters = 0 Then
                BMI = 0
            ElseIf weightInKilos = 0 Then
                BMI = 0
            Else
                BMI = weightInKilos / (heightInMeters * heightInMeters)

                'For Task # 03185: Round the BMI to 1 decimal and return; not supposed to truncate.
                '                  If not rounded : BMI value "18.67" appears as "18.6" on screen. We need "18.7".
                BMI = Decimal.Round(BMI, 1, MidpointRounding.AwayFromZero)
            End If

            Return BMI
        End Function

#Region " IDisposable Support "
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' After disposing, both tables are Nothing, so isNew, isChanged, IsChangedByUser and
            ' AreDefaultsChanged throw if called.
            If Not Me.disposedValue Then
                If disposing Then
                    _originalValues.Clear()
                    _originalValues = Nothing

                    _defaultValues.Clear()
                    _defaultValues = Nothing
                End If
            End If

            Me.disposedValue = True

        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class
End Namespace

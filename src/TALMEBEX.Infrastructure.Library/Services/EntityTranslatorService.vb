Imports System.Collections.Concurrent
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace Services
    ''' <summary>
    ''' Translates entities through the registered translators. An array is translated element by
    ''' element into a new array of the target element type; with no fitting translator an
    ''' EntityTranslatorException is thrown. Nothing translates to Nothing.
    ''' </summary>
    Public Class EntityTranslatorService
        Implements IEntityTranslatorService

        ''' <summary>
        ''' A ConcurrentBag keeps no order. When several registered translators accept the same
        ''' pair, which one FindTranslator picks is not fixed. Registering one translator twice
        ''' stores two copies.
        ''' </summary>
        Private ReadOnly _translators As New ConcurrentBag(Of IEntityTranslator)

        ''' <summary>
        ''' Returns the live bag itself, not a copy, so anything added or taken through it changes
        ''' the translators this service uses.
        ''' </summary>
        Public ReadOnly Property Transalators() As ConcurrentBag(Of IEntityTranslator) Implements IEntityTranslatorService.Transalators
            Get
                Return _translators
            End Get
        End Property

        Public Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RegisterEntityTranslator
            _translators.Add(translator)
        End Sub

        ''' <summary>
        ''' Removes one registration of the translator (a bag cannot remove a given item, so it is
        ''' emptied and refilled with the others).
        ''' </summary>
        Public Sub RemoveEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RemoveEntityTranslator
            ' Only other removals wait on this lock; registration and lookups do not take it.
            SyncLock _translators
                Dim kept As New List(Of IEntityTranslator)
                Dim item As IEntityTranslator = Nothing
                Dim removed As Boolean = False
                While _translators.TryTake(item)
                    ' Items are compared by reference, and the flag stops matching after the first
                    ' hit. A translator registered twice keeps one copy, and a translator never
                    ' registered leaves the contents unchanged.
                    If Not removed AndAlso item Is translator Then removed = True Else kept.Add(item)
                End While
                ' Puts the survivors back; their enumeration order may differ from before.
                kept.ForEach(AddressOf _translators.Add)
            End SyncLock
        End Sub

        Public Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean Implements IEntityTranslatorService.CanTranslate
            ' Arrays are translatable when their element types are, checked recursively. For
            ' example, Integer()() into String()() needs only an Integer-to-String translator,
            ' unless a translator for the array types themselves exists, which is found first.
            Return FindTranslator(targetType, sourceType) IsNot Nothing OrElse
                (targetType.IsArray AndAlso sourceType.IsArray AndAlso CanTranslate(targetType.GetElementType(), sourceType.GetElementType()))
        End Function

        Public Function CanTranslate(Of TTarget, TSource)() As Boolean Implements IEntityTranslatorService.CanTranslate
            Return CanTranslate(GetType(TTarget), GetType(TSource))
        End Function

        Public Function Translate(ByVal targetType As Type, ByVal source As Object) As Object Implements IEntityTranslatorService.Translate
            If source Is Nothing Then Return Nothing
            ' The lookup uses the runtime type of source, not the declared type, so a subclass
            ' needs a translator that accepts that subclass.
            Dim sourceType As Type = source.GetType()
            Dim translator As IEntityTranslator = FindTranslator(targetType, sourceType)
            ' The translator receives this service, which lets it translate nested values through
            ' the same registry.
            If translator IsNot Nothing Then Return translator.Translate(Me, targetType, source)

            If targetType.IsArray AndAlso sourceType.IsArray AndAlso CanTranslate(targetType.GetElementType(), sourceType.GetElementType()) Then
                Dim items As Array = CType(source, Array)
                ' The new array has the target element type and the source's length, so an empty
                ' source array gives an empty target array.
                Dim result As Array = Array.CreateInstance(targetType.GetElementType(), items.Length)
                For i As Integer = 0 To items.Length - 1
                    ' Each element goes through Translate again, so Nothing elements stay Nothing
                    ' and each element's runtime type picks its translator. An element with no
                    ' translator throws, and the partly filled array is lost.
                    result.SetValue(Translate(targetType.GetElementType(), items.GetValue(i)), i)
                Next
                Return result
            End If

            Throw New EntityTranslatorException(String.Format("No translator is registered to translate {0} into {1}.", sourceType, targetType))
        End Function

        Public Function Translate(Of TTarget)(ByVal source As Object) As TTarget Implements IEntityTranslatorService.Translate
            ' If the result is Nothing and TTarget is a value type, CType gives its default, for
            ' example 0 for Integer.
            Return CType(Translate(GetType(TTarget), source), TTarget)
        End Function

        Private Function FindTranslator(ByVal targetType As Type, ByVal sourceType As Type) As IEntityTranslator
            ' Returns the first translator, in bag enumeration order, that accepts this exact pair
            ' of types, or Nothing when none does.
            Return _translators.FirstOrDefault(Function(t) t.CanTranslate(targetType, sourceType))
        End Function
    End Class
End Namespace

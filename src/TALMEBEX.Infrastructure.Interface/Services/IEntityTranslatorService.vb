#Region " Namespace Imports "

Imports System.Collections.Concurrent
#End Region

Namespace Services

    Public Interface IEntityTranslatorService

        'This will allow to check if the TargetTYpe can be tranlsated from the source type
        Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean
        Function CanTranslate(Of TTarget, TSource)() As Boolean

        'This will perform the tranlstion from the source type to the target ones
        Function Translate(ByVal targetType As Type, ByVal source As Object) As Object
        Function Translate(Of TTarget)(ByVal source As Object) As TTarget

        'this is the tranlsator that the RegiserEntityTranslator will be using
        Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator)
        Sub RemoveEntityTranslator(ByVal translator As IEntityTranslator)

        ''' <summary>
        ''' A ConcurrentBag has no order and accepts duplicates, so no lookup order among
        ''' translators can be relied on, and the same translator can be held twice.
        ''' </summary>
        ReadOnly Property Transalators() As ConcurrentBag(Of IEntityTranslator)

    End Interface

End Namespace

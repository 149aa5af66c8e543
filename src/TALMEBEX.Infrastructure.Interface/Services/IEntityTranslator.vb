Namespace Services

    ''' <summary>
    ''' Translates entities from one type into another
    ''' </summary>
    Public Interface IEntityTranslator

        'This will allow to check if the TargetTYpe can be tranlsated from the source type
        Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean
        Function CanTranslate(Of TTarget, TSource)() As Boolean

        'THis will perform the tranlstion from the source type to the target ones
        Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object
        ''' <summary>
        ''' The service is passed in so that nested values can be translated through the other
        ''' registered translators.
        ''' </summary>
        Function Translate(Of TTarget)(ByVal service As IEntityTranslatorService, ByVal source As Object) As TTarget

    End Interface

End Namespace

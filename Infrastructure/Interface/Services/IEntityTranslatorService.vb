Namespace [Interface].Services

    ''' <summary>Translates between client business entities and service objects.</summary>
    Public Interface IEntityTranslatorService
        Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator)
        Sub RemoveEntityTranslator(ByVal translator As IEntityTranslator)
        ''' <summary>Arrays are translated element by element.</summary>
        Function Translate(Of T)(ByVal source As Object) As T
    End Interface

    Public Interface IEntityTranslator
        Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean
        Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object
    End Interface

End Namespace

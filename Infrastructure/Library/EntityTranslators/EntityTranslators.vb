Imports TALMEBEX.Infrastructure.Interface.Services

Namespace Library.EntityTranslators

    ''' <summary>Translates TBusiness to TService and back through the two overridden mappings.</summary>
    Public MustInherit Class EntityMapperTranslator(Of TBusiness, TService)
        Implements IEntityTranslator

        ''' <summary>
        ''' Accepts either direction of the pair. The types are compared with Is, so a subclass of
        ''' TBusiness or TService is not accepted.
        ''' </summary>
        Public Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean Implements IEntityTranslator.CanTranslate
            Return (targetType Is GetType(TService) AndAlso sourceType Is GetType(TBusiness)) OrElse
                   (targetType Is GetType(TBusiness) AndAlso sourceType Is GetType(TService))
        End Function

        Public Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object Implements IEntityTranslator.Translate
            ' The direction is picked by the target type alone. Any other target goes to
            ' ServiceToBusiness, where the cast needs a TService source.
            If targetType Is GetType(TService) Then Return BusinessToService(service, CType(source, TBusiness))
            Return ServiceToBusiness(service, CType(source, TService))
        End Function

        ''' <summary>
        ''' Both mappings receive the service so they can translate nested objects and arrays
        ''' through it.
        ''' </summary>
        Protected MustOverride Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As TBusiness) As TService
        Protected MustOverride Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TService) As TBusiness

    End Class

    ''' <summary>The translator service the shell registers: asks each registered translator in turn.</summary>
    Public Class EntityTranslatorService
        Implements IEntityTranslatorService

        ''' <summary>
        ''' Registration order matters: the first translator that accepts a pair is the one used.
        ''' </summary>
        Private ReadOnly _translators As New List(Of IEntityTranslator)

        Public Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RegisterEntityTranslator
            _translators.Add(translator)
        End Sub

        Public Sub RemoveEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RemoveEntityTranslator
            _translators.Remove(translator)
        End Sub

        Public Function Translate(Of T)(ByVal source As Object) As T Implements IEntityTranslatorService.Translate
            ' A Nothing result converts to the default of T.
            Return CType(Translate(GetType(T), source), T)
        End Function

        Private Function Translate(ByVal targetType As Type, ByVal source As Object) As Object
            ' Nothing stays Nothing, for a single value and for each array element alike.
            If source Is Nothing Then Return Nothing
            If targetType.IsArray Then
                ' The source must be an array. The result has the same length and each element is
                ' translated against the target's element type; for example, three business items
                ' become a three-element service array.
                Dim items As Array = CType(source, Array)
                Dim result As Array = Array.CreateInstance(targetType.GetElementType(), items.Length)
                For i As Integer = 0 To items.Length - 1
                    result.SetValue(Translate(targetType.GetElementType(), items.GetValue(i)), i)
                Next
                Return result
            End If
            ' The source's runtime type is matched, not its declared type.
            Dim translator As IEntityTranslator = _translators.FirstOrDefault(Function(t) t.CanTranslate(targetType, source.GetType()))
            ' When no translator matches, this throws instead of returning Nothing.
            If translator Is Nothing Then Throw New InvalidOperationException("No translator from " & source.GetType().FullName & " to " & targetType.FullName & ".")
            Return translator.Translate(Me, targetType, source)
        End Function

    End Class

End Namespace

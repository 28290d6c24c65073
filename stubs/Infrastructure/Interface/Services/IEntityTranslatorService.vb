' Replaces the maker's TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService: translates between client entities and service objects.
Namespace TALMEBEX.Infrastructure.Interface.Services

    Public Interface IEntityTranslatorService
        Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator)
        Function CanTranslate(Of TTarget)(ByVal source As Object) As Boolean
        Function Translate(Of TTarget)(ByVal source As Object) As TTarget
    End Interface

End Namespace

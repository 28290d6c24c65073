' Replaces the maker's TALMEBEX.Infrastructure.Interface.Services.IEntityTranslator: one translator between two entity types.
Namespace TALMEBEX.Infrastructure.Interface.Services

    Public Interface IEntityTranslator
        Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean
        Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object
    End Interface

End Namespace

' Replaces the maker's TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator: base of a two-way entity translator.
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace TALMEBEX.Infrastructure.Library.EntityTranslators

    ''' <summary>
    ''' Translates between a client entity and a service object; the derived class maps the members.
    ''' </summary>
    Public MustInherit Class EntityMapperTranslator(Of TBusinessEntity, TServiceEntity)
        Implements IEntityTranslator

        Public Sub New()
        End Sub

        Public Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean Implements IEntityTranslator.CanTranslate
            Return (targetType Is GetType(TServiceEntity) AndAlso GetType(TBusinessEntity).IsAssignableFrom(sourceType)) OrElse
                   (targetType Is GetType(TBusinessEntity) AndAlso GetType(TServiceEntity).IsAssignableFrom(sourceType))
        End Function

        Public Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object Implements IEntityTranslator.Translate
            If targetType Is GetType(TServiceEntity) AndAlso TypeOf source Is TBusinessEntity Then
                Return BusinessToService(service, CType(source, TBusinessEntity))
            End If
            Return ServiceToBusiness(service, CType(source, TServiceEntity))
        End Function

        Protected MustOverride Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As TBusinessEntity) As TServiceEntity

        Protected MustOverride Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TServiceEntity) As TBusinessEntity

    End Class

End Namespace

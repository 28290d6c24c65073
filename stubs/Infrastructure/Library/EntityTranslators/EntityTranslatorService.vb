' Replaces the maker's TALMEBEX.Infrastructure.Library.EntityTranslators.EntityTranslatorService: the registry that picks a translator.
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace TALMEBEX.Infrastructure.Library.EntityTranslators

    ''' <summary>
    ''' Holds the registered translators. Arrays and lists are translated element by element.
    ''' </summary>
    Public Class EntityTranslatorService
        Implements IEntityTranslatorService

        Private ReadOnly _translators As New List(Of IEntityTranslator)

        Public Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RegisterEntityTranslator
            _translators.Add(translator)
        End Sub

        Public Function CanTranslate(Of TTarget)(ByVal source As Object) As Boolean Implements IEntityTranslatorService.CanTranslate
            Return source IsNot Nothing AndAlso CanTranslateType(GetType(TTarget), source.GetType())
        End Function

        Public Function Translate(Of TTarget)(ByVal source As Object) As TTarget Implements IEntityTranslatorService.Translate
            If source Is Nothing Then Return Nothing
            Return CType(TranslateObject(GetType(TTarget), source), TTarget)
        End Function

        Private Function FindTranslator(ByVal targetType As Type, ByVal sourceType As Type) As IEntityTranslator
            Return _translators.FirstOrDefault(Function(t) t.CanTranslate(targetType, sourceType))
        End Function

        ''' <summary>The element type of a target array or generic list, or Nothing.</summary>
        Private Shared Function ElementType(ByVal collectionType As Type) As Type
            If collectionType.IsArray Then Return collectionType.GetElementType()
            Dim listType As Type = collectionType
            Do While listType IsNot Nothing
                If listType.IsGenericType AndAlso listType.GetGenericTypeDefinition() Is GetType(List(Of )) Then Return listType.GetGenericArguments()(0)
                listType = listType.BaseType
            Loop
            Return Nothing
        End Function

        Private Function CanTranslateType(ByVal targetType As Type, ByVal sourceType As Type) As Boolean
            If FindTranslator(targetType, sourceType) IsNot Nothing OrElse targetType.IsAssignableFrom(sourceType) Then Return True
            Return ElementType(targetType) IsNot Nothing AndAlso GetType(IEnumerable).IsAssignableFrom(sourceType)
        End Function

        Private Function TranslateObject(ByVal targetType As Type, ByVal source As Object) As Object
            If source Is Nothing Then Return Nothing
            Dim translator As IEntityTranslator = FindTranslator(targetType, source.GetType())
            If translator IsNot Nothing Then Return translator.Translate(Me, targetType, source)

            Dim itemType As Type = ElementType(targetType)
            If itemType IsNot Nothing AndAlso TypeOf source Is IEnumerable AndAlso Not targetType.IsAssignableFrom(source.GetType()) Then
                Dim items As New List(Of Object)
                For Each item As Object In CType(source, IEnumerable)
                    items.Add(TranslateObject(itemType, item))
                Next
                If targetType.IsArray Then
                    Dim result As Array = Array.CreateInstance(itemType, items.Count)
                    For index As Integer = 0 To items.Count - 1
                        result.SetValue(items(index), index)
                    Next
                    Return result
                End If
                Dim list As IList = CType(Activator.CreateInstance(targetType), IList)
                For Each item As Object In items
                    list.Add(item)
                Next
                Return list
            End If

            If targetType.IsAssignableFrom(source.GetType()) Then Return source
            Throw New InvalidOperationException(String.Format("No translator from {0} to {1} is registered.", source.GetType().FullName, targetType.FullName))
        End Function

    End Class

End Namespace

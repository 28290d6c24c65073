' Replaces the maker's system parameter controller (TALMEBEX.SystemParameterController): named parameters from the data store.
Imports TALMEBEX.Services
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services

Namespace TALMEBEX.SystemParameterController.Interface.BusinessEntities

    Public Class cSystemParameter
        Public Property Name As String
        Public Property CharacterValue As String
        Public Property IntegerValue As Integer?
    End Class

End Namespace

Namespace TALMEBEX.SystemParameterController.Interface.Services

    Public Interface ISystemParameterService
        Function GetSystemParameter(ByVal name As String) As cSystemParameter
    End Interface

End Namespace

Namespace TALMEBEX.SystemParameterController.Services

    Public Class SystemParameterService
        Implements ISystemParameterService

        ''' <summary>
        ''' An unknown name gives an empty parameter, never Nothing.
        ''' </summary>
        Public Function GetSystemParameter(ByVal name As String) As cSystemParameter Implements ISystemParameterService.GetSystemParameter
            Return If(DataStore.Load().SystemParameters.FirstOrDefault(Function(p) p.Name = name), New cSystemParameter With {.Name = name})
        End Function

    End Class

End Namespace

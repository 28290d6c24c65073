' Replaces the maker's error message controller (TALMEBEX.ErrorMessageController): message texts by id from the data store.
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.Services

Namespace TALMEBEX.ErrorMessageController.Interface.BusinessEntities

    Public Class cErrorMessage
        Public Property PublicErrorCd As Integer
        Public Property PublicErrorDc As String
    End Class

End Namespace

Namespace TALMEBEX.ErrorMessageController.Interface.Services

    Public Interface IErrorMessageService
        Function GetErrorMessage(ByVal errorId As Integer) As cErrorMessage
    End Interface

End Namespace

Namespace TALMEBEX.ErrorMessageController.Services

    Public Class ErrorMessageService
        Implements IErrorMessageService

        ''' <summary>
        ''' A new object on each call: callers overwrite its text with the formatted one.
        ''' </summary>
        Public Function GetErrorMessage(ByVal errorId As Integer) As cErrorMessage Implements IErrorMessageService.GetErrorMessage
            Dim stored = DataStore.Load().ErrorMessages.FirstOrDefault(Function(m) m.PublicErrorCd = errorId)
            Return New cErrorMessage With {.PublicErrorCd = errorId, .PublicErrorDc = stored?.PublicErrorDc}
        End Function

    End Class

End Namespace

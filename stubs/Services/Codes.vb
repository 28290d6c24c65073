' Replaces the maker's code controller (TALMEBEX.CodeController): code lists by code source from the data store.
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services

Namespace TALMEBEX.CodeController.Interface.BusinessEntities

    Public Class cCodeType
        Public Property CodeSourceID As Integer
        Public Property cCodeList As New ClientList(Of cCode)
    End Class

    Public Class cCode
        Public Property AssignedCd As String
        Public Property LongDc As String
    End Class

End Namespace

Namespace TALMEBEX.CodeController.Interface.Services

    Public Interface ICodeService
        ''' <summary>codeSource is a WICEnums.CodeSourceEnum value (20: the EBT card reasons).</summary>
        Function GetCodeList(ByVal codeSource As Integer, ByVal activeOnly As Boolean) As cCodeType
    End Interface

End Namespace

Namespace TALMEBEX.CodeController.Services

    Public Class CodeService
        Implements ICodeService

        Public Function GetCodeList(ByVal codeSource As Integer, ByVal activeOnly As Boolean) As cCodeType Implements ICodeService.GetCodeList
            Return DataStore.Load().CodeTypes.FirstOrDefault(Function(c) c.CodeSourceID = codeSource)
        End Function

    End Class

End Namespace

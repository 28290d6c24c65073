' Replaces the maker's user controller (TALMEBEX.UserController): the staff persons of the data store.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services
Imports TALMEBEX.UserController.Interface.BusinessEntities
Imports TALMEBEX.UserController.Interface.Services

Namespace TALMEBEX.UserController.Interface.BusinessEntities

    Public Class cStaffPerson
        Public Property ID As Guid
        Public Property UserID As String
    End Class

End Namespace

Namespace TALMEBEX.UserController.Interface.Services

    Public Interface IUserService
        Function GetAllUsers() As ClientList(Of cStaffPerson)
    End Interface

End Namespace

Namespace TALMEBEX.UserController.Services

    Public Class UserService
        Implements IUserService

        Public Function GetAllUsers() As ClientList(Of cStaffPerson) Implements IUserService.GetAllUsers
            Return New ClientList(Of cStaffPerson)(DataStore.Load().StaffPersons)
        End Function

    End Class

End Namespace

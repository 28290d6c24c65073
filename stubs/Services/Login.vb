' Replaces the maker's sign-in controller (TALMEBEX.LoginController), a plain stand-in: the signed-in person is the one TALMEBEX_USER names.
Imports TALMEBEX.LoginController.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.Services

Namespace TALMEBEX.LoginController.Interface.BusinessEntities

    Public Class UserApplicationSetting
        Public Property LAID As Guid
        Public Property ClinicID As Guid
    End Class

End Namespace

Namespace TALMEBEX.LoginController.Interface.Services

    Public Interface ILoginService
        Function GetUserID() As String
        Function GetStfpID() As Guid
        Function GetUserNames() As Dictionary(Of Guid, String)
        Function GetUserApplicationSetting() As UserApplicationSetting
    End Interface

End Namespace

Namespace TALMEBEX.LoginController.Services

    Public Class LoginService
        Implements ILoginService

        Public Function GetUserID() As String Implements ILoginService.GetUserID
            Return DataStore.Load().SignedIn?.UserID
        End Function

        Public Function GetStfpID() As Guid Implements ILoginService.GetStfpID
            Dim person = DataStore.Load().SignedIn
            Return If(person Is Nothing, Guid.Empty, person.ID)
        End Function

        Public Function GetUserNames() As Dictionary(Of Guid, String) Implements ILoginService.GetUserNames
            Return DataStore.Load().StaffPersons.ToDictionary(Function(p) p.ID, Function(p) p.UserID)
        End Function

        ''' <summary>
        ''' The signed-in person's LA and clinic.
        ''' </summary>
        Public Function GetUserApplicationSetting() As UserApplicationSetting Implements ILoginService.GetUserApplicationSetting
            Dim person = DataStore.Load().SignedIn
            Return New UserApplicationSetting With {.LAID = person.LAID, .ClinicID = person.ClinicID}
        End Function

    End Class

End Namespace

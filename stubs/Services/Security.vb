' Replaces the maker's security controller (TALMEBEX.SecurityController): the signed-in person's view and update levels per view name.
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.SecurityController.Interface.Services
Imports TALMEBEX.Services

Namespace TALMEBEX.SecurityController.Interface.Services

    Public Interface ISecurityService
        Function GetUnitPermission(ByVal viewName As String, ByVal laId As Guid, ByVal clinicId As Guid?) As IUnitAccess
        Function GetViewPermissionLevel(ByVal viewName As String) As Level
        Function GetUpdatePermissionLevel(ByVal viewName As String) As Level
    End Interface

End Namespace

Namespace TALMEBEX.SecurityController.Services

    ''' <summary>
    ''' State reaches every unit; Region and LocalAgency reach the person's own agencies and their
    ''' clinics. Access comes from the higher of the two levels, edit and add from the update level.
    ''' </summary>
    Public Class SecurityService
        Implements ISecurityService

        Public Function GetUnitPermission(ByVal viewName As String, ByVal laId As Guid, ByVal clinicId As Guid?) As IUnitAccess Implements ISecurityService.GetUnitPermission
            Dim store = DataStore.Load()
            Dim permission = store.Permission(viewName)
            If permission Is Nothing OrElse (permission.ViewLevel = Level.None AndAlso permission.UpdateLevel = Level.None) Then Return Nothing
            Dim canAccess = Reaches(store, If(permission.ViewLevel > permission.UpdateLevel, permission.ViewLevel, permission.UpdateLevel), laId)
            Dim canEdit = Reaches(store, permission.UpdateLevel, laId)
            Return New UnitAccess(canAccess, canEdit, canEdit)
        End Function

        Public Function GetViewPermissionLevel(ByVal viewName As String) As Level Implements ISecurityService.GetViewPermissionLevel
            Dim permission = DataStore.Load().Permission(viewName)
            Return If(permission Is Nothing, Level.None, permission.ViewLevel)
        End Function

        Public Function GetUpdatePermissionLevel(ByVal viewName As String) As Level Implements ISecurityService.GetUpdatePermissionLevel
            Dim permission = DataStore.Load().Permission(viewName)
            Return If(permission Is Nothing, Level.None, permission.UpdateLevel)
        End Function

        Private Shared Function Reaches(ByVal store As DataStore, ByVal unitLevel As Level, ByVal laId As Guid) As Boolean
            Select Case unitLevel
                Case Level.State
                    Return True
                Case Level.None
                    Return False
                Case Else
                    Return store.IsMyAgency(laId)
            End Select
        End Function

    End Class

End Namespace

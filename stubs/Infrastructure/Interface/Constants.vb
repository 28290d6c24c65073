' Replaces the maker's TALMEBEX.Infrastructure.Interface.Constants: names of the shell's UI extension sites and workspaces.
Namespace TALMEBEX.Infrastructure.Interface.Constants

    Public Class UIExtensionSiteNames
        Public Const MainToolbar As String = "MainToolbar"
        Public Const SystemMessage As String = "SystemMessage"
    End Class

    Public Class WorkspaceNames
        Public Const MainWorkspace As String = "MainWorkspace"
    End Class

End Namespace

' Replaces the maker's TALMEBEX.Infrastructure.Interface.Level: the organisational level of a permission.
Namespace TALMEBEX.Infrastructure.Interface

    Public Enum Level
        None = 0
        LocalAgency
        Region
        State
    End Enum

End Namespace

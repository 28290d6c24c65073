' Replaces the maker's TALMEBEX.Infrastructure.Interface.WICExtensions: String extensions.
Imports System.Runtime.CompilerServices

Namespace TALMEBEX.Infrastructure.Interface

    Public Module WICExtensions

        ''' <summary>Returns a code the way the code lists store it (trimmed, upper case).</summary>
        <Extension()>
        Public Function AssignCode(ByVal code As String) As String
            Return code.Trim().ToUpperInvariant()
        End Function

    End Module

End Namespace

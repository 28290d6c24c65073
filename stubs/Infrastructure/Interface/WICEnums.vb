' Replaces the maker's TALMEBEX.Infrastructure.Interface.WICEnums: shared enumerations.
Namespace TALMEBEX.Infrastructure.Interface

    Public Class WICEnums

        ''' <summary>The code lists the code service serves.</summary>
        Public Enum CodeSourceEnum
            EBTCardTranNotReceivedReason = 20
        End Enum

    End Class

End Namespace

' Replaces the maker's TALMEBEX.Infrastructure.Interface generic EventArgs: event arguments that carry data.
Namespace TALMEBEX.Infrastructure.Interface

    ''' <summary>Event arguments carrying one value; a subscriber may write the answer back into Data.</summary>
    Public Class EventArgs(Of T)
        Inherits System.EventArgs

        Public Sub New(ByVal data As T)
            Me.Data = data
        End Sub

        Public Property Data As T

    End Class

    ''' <summary>Event arguments carrying two values.</summary>
    Public Class EventArgs(Of T1, T2)
        Inherits System.EventArgs

        Public Sub New(ByVal data As T1, ByVal data2 As T2)
            Me.Data = data
            Me.Data2 = data2
        End Sub

        Public Property Data As T1

        Public Property Data2 As T2

    End Class

End Namespace

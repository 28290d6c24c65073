' Replaces the maker's TALMEBEX.Infrastructure.Interface.IUnitAccess: what the signed-in person may do in one unit.
Namespace TALMEBEX.Infrastructure.Interface

    Public Interface IUnitAccess
        ReadOnly Property CanAccess As Boolean
        ReadOnly Property CanEdit As Boolean
        ReadOnly Property CanAdd As Boolean
    End Interface

    Public Class UnitAccess
        Implements IUnitAccess

        Private ReadOnly _canAccess As Boolean
        Private ReadOnly _canEdit As Boolean
        Private ReadOnly _canAdd As Boolean

        Public Sub New(ByVal canAccess As Boolean, ByVal canEdit As Boolean, ByVal canAdd As Boolean)
            _canAccess = canAccess
            _canEdit = canEdit
            _canAdd = canAdd
        End Sub

        Public ReadOnly Property CanAccess As Boolean Implements IUnitAccess.CanAccess
            Get
                Return _canAccess
            End Get
        End Property

        Public ReadOnly Property CanEdit As Boolean Implements IUnitAccess.CanEdit
            Get
                Return _canEdit
            End Get
        End Property

        Public ReadOnly Property CanAdd As Boolean Implements IUnitAccess.CanAdd
            Get
                Return _canAdd
            End Get
        End Property

    End Class

End Namespace

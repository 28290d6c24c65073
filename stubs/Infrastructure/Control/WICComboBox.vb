' Replaces the maker's TALMEBEX.Infrastructure.Control.WICComboBox: a combo box with a read-only switch.
Namespace TALMEBEX.Infrastructure.Control

    Public Class WICComboBox
        Inherits ComboBox

        Private _readOnly As Boolean

        Public Property AllowNull() As Boolean
        Public Property MyActiveList() As Object
        Public Property MyList() As Object
        Public Property Type() As AcceptedType

        Public Property [ReadOnly]() As Boolean
            Get
                Return _readOnly
            End Get
            Set(ByVal value As Boolean)
                _readOnly = value
                Enabled = Not value
            End Set
        End Property

    End Class

End Namespace

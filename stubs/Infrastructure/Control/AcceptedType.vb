' Replaces the maker's TALMEBEX.Infrastructure.Control.AcceptedType: what a WIC text field accepts.
Namespace TALMEBEX.Infrastructure.Control

    Public Enum AcceptedType
        NotSet = 0
        All
        Numeric
        NumericNullable
        WholeNumber
        NonNegativeInteger
        ValidWICTransTypeNumberString
    End Enum

End Namespace

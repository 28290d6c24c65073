' Replaces the maker's TALMEBEX.Infrastructure.Control.DataGridViewOnlineEBTPANEntryColumn: the grid column where a PAN is typed (its editor is a TextBox).
Namespace TALMEBEX.Infrastructure.Control

    Public Class DataGridViewOnlineEBTPANEntryColumn
        Inherits DataGridViewTextBoxColumn
    End Class

End Namespace

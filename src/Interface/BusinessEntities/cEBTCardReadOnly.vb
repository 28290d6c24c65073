Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' A card as the inventory sees it: where its latest transaction put it, and that
    ''' transaction's type.
    ''' </summary>
    Public Class cEBTCardReadOnly
        Inherits WICBusinessObject

        Public Sub New()
            MyBase.New()
        End Sub

        Public Property CardNr As Decimal
        Public Property IncF_ID As Guid?
        Public Property LA_ID As Guid?
        Public Property Cln_ID As Guid?
        Public Property EBTTransactionTypeCd As String

    End Class

End Namespace

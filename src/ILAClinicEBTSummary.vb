''' <summary>
''' Declares the same six members as the shipment contract, in a different order.
''' </summary>
Public Interface ILAClinicEBTSummary

    Sub setFocus()
    Sub bindData()
    Sub refreshBindData()
    Sub makeReadonly(ByVal value As Boolean)
    Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor)
    Sub PrepareToClose()

End Interface

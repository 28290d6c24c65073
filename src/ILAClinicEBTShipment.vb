''' <summary>
''' Declares the same members as the adjustments contract, plus makeReadOnly, which takes a Boolean.
''' </summary>
Public Interface ILAClinicEBTShipment

    Sub PrepareToClose()
    Sub bindData()
    Sub setFocus()
    Sub refreshBindData()
    Sub makeReadOnly(ByVal value As Boolean)
    Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor)

End Interface

''' <summary>
''' Declares binding, refresh, focus, cursor and close-preparation members that an implementer must
''' supply.
''' </summary>
Public Interface ILAClinicEBTAdjustments

    Sub PrepareToClose()
    Sub bindData()
    Sub setFocus()
    Sub refreshBindData()
    Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor)

End Interface

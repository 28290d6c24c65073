' Stand-in for the host shell's main workspace: shows one smart part (a form) at a time, filling the panel.
Imports Microsoft.Practices.CompositeUI.SmartParts

Public Class WorkspacePanel
    Inherits Panel
    Implements IWorkspace

    Private _activeSmartPart As Object

    Public ReadOnly Property ActiveSmartPart() As Object Implements IWorkspace.ActiveSmartPart
        Get
            Return _activeSmartPart
        End Get
    End Property

    Private Sub ShowSmartPart(ByVal smartPart As Object) Implements IWorkspace.Show
        Dim view As Form = CType(smartPart, Form)
        view.TopLevel = False
        view.FormBorderStyle = FormBorderStyle.None
        view.Dock = DockStyle.Fill
        Controls.Add(view)
        _activeSmartPart = smartPart
        view.Show()
        ' Mono stacks a view's windows as it shows them, each below the one before, but skips an empty,
        ' unmapped label, so the controls after it end above the earlier ones; a filter then lay under
        ' the panel behind it. Raising each control, last first, restores the designer's order.
        For Each child As Control In view.Controls.Cast(Of Control)().Reverse().ToArray()
            child.BringToFront()
        Next
    End Sub

    Private Sub CloseSmartPart(ByVal smartPart As Object) Implements IWorkspace.Close
        Controls.Remove(CType(smartPart, Control))
        If smartPart Is _activeSmartPart Then _activeSmartPart = Nothing
    End Sub

End Class

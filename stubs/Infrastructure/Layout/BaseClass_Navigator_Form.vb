' Replaces the maker's TALMEBEX.Infrastructure.Layout.BaseClass_Navigator_Form: a view form with a row navigator, edit mode and security.
Namespace TALMEBEX.Infrastructure.Layout

    Public Class BaseClass_Navigator_Form
        Inherits BaseClass_Form

        Protected WithEvents baseNavigatorUserControl As NavigatorUserControl
        ''' <summary>Whether the user may edit the current row; SetSecurity applies it to Edit.</summary>
        Protected _canEdit As Boolean
        ''' <summary>Turned on by Edit: the form validates what the user changes.</summary>
        Protected _enableValidate As Boolean

        Public Sub New()
            baseNavigatorUserControl = New NavigatorUserControl With {.Name = "baseNavigatorUserControl", .Location = New Point(0, 20)}
            Controls.Add(baseNavigatorUserControl)
        End Sub

        Public ReadOnly Property NavigatorControl() As NavigatorUserControl
            Get
                Return baseNavigatorUserControl
            End Get
        End Property

        Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
            MyBase.OnLoad(e)
            SetSecurity()
        End Sub

        Protected Overridable Sub SetSecurity()
            baseNavigatorUserControl.NavigatorEditIsEnabled = _canEdit
        End Sub

        ''' <summary>The Edit button: the form leaves read-only and starts validating.</summary>
        Protected Overridable Sub OnEditItemClick()
            baseNavigatorUserControl.NavigatorEditIsEnabled = False
            MakeReadOnly(False)
            _enableValidate = True
        End Sub

        Protected Overridable Sub MakeReadOnly(ByVal value As Boolean)
        End Sub

        Private Sub baseNavigatorUserControl_EditItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.EditItemClick
            OnEditItemClick()
        End Sub

    End Class

End Namespace

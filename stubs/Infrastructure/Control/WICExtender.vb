' Replaces the maker's TALMEBEX.Infrastructure.Control.WICExtender: the extender that marks required labels and filters what text fields accept.
Imports System.Globalization
Imports WinControl = System.Windows.Forms.Control

Namespace TALMEBEX.Infrastructure.Control

    Public Class WICExtender
        Inherits Component
        Implements IExtenderProvider

        Private ReadOnly _required As New Dictionary(Of WinControl, Boolean)
        Private ReadOnly _fonts As New Dictionary(Of WinControl, Font())
        Private ReadOnly _valueTypes As New Dictionary(Of WinControl, AcceptedType)
        Private ReadOnly _canBeNegative As New Dictionary(Of WinControl, Boolean)
        Private ReadOnly _integerLength As New Dictionary(Of WinControl, Byte)
        Private ReadOnly _neverResize As New Dictionary(Of WinControl, Boolean)
        Private ReadOnly _toggle As New Dictionary(Of WinControl, Boolean)

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Function CanExtend(ByVal extendee As Object) As Boolean Implements IExtenderProvider.CanExtend
            Return TypeOf extendee Is WinControl
        End Function

        ''' <summary>A required field's label is shown bold.</summary>
        Public Sub SetRequired(ByVal theControl As WinControl, ByVal value As Boolean)
            _required(theControl) = value
            If value AndAlso Not _fonts.ContainsKey(theControl) Then
                _fonts(theControl) = New Font() {theControl.Font, New Font(theControl.Font, FontStyle.Bold)}
            End If
            If _fonts.ContainsKey(theControl) Then theControl.Font = _fonts(theControl)(If(value, 1, 0))
        End Sub

        Public Function GetRequired(ByVal theControl As WinControl) As Boolean
            Return _required.ContainsKey(theControl) AndAlso _required(theControl)
        End Function

        ''' <summary>The control accepts only the characters that its type allows.</summary>
        Public Sub SetValueType(ByVal theControl As WinControl, ByVal value As AcceptedType)
            If Not _valueTypes.ContainsKey(theControl) Then AddHandler theControl.KeyPress, AddressOf FilterKeyPress
            _valueTypes(theControl) = value
        End Sub

        Public Sub SetCanBeNegative(ByVal theControl As WinControl, ByVal value As Boolean)
            _canBeNegative(theControl) = value
        End Sub

        Public Sub SetIntegerLength(ByVal theControl As WinControl, ByVal value As Byte)
            _integerLength(theControl) = value
        End Sub

        Public Sub SetNeverResize(ByVal theControl As WinControl, ByVal value As Boolean)
            _neverResize(theControl) = value
        End Sub

        Public Sub SetToggle(ByVal theControl As WinControl, ByVal value As Boolean)
            _toggle(theControl) = value
        End Sub

        Private Sub FilterKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            If Char.IsControl(e.KeyChar) OrElse (e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c) Then Return

            Dim theControl As WinControl = CType(sender, WinControl)
            Dim allowed As String
            Select Case _valueTypes(theControl)
                Case AcceptedType.Numeric, AcceptedType.NumericNullable
                    Dim numberFormat As NumberFormatInfo = CultureInfo.CurrentCulture.NumberFormat
                    allowed = numberFormat.NumberDecimalSeparator & numberFormat.NumberGroupSeparator
                    If _canBeNegative.ContainsKey(theControl) AndAlso _canBeNegative(theControl) Then allowed &= numberFormat.NegativeSign
                Case AcceptedType.ValidWICTransTypeNumberString
                    allowed = "-"
                Case AcceptedType.WholeNumber, AcceptedType.NonNegativeInteger
                    allowed = ""
                Case Else
                    Return
            End Select
            e.Handled = Not allowed.Contains(e.KeyChar)
        End Sub

    End Class

End Namespace

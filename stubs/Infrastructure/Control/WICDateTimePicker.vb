' Replaces the maker's TALMEBEX.Infrastructure.Control.WICDateTimePicker: a date picker that can be empty (Date.MinValue, shown blank).
Namespace TALMEBEX.Infrastructure.Control

    Public Class WICDateTimePicker
        Inherits DateTimePicker

        Public Enum BindTypes
            NullableDate
            Offset
            Internal
        End Enum

        Public Enum DateTypes
            Normal
            DateOnly
        End Enum

        Private _empty As Boolean
        Private _format As String = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        Private _readOnly As Boolean
        Private _setting As Boolean

        ''' <summary>Raised whenever NullableOffset changes, so a two-way binding can write it back.</summary>
        Public Event NullableOffsetChanged As EventHandler
        ''' <summary>Raised when the user enters a date (or clears it).</summary>
        Public Event ValidDateEntered As EventHandler

        Public Sub New()
            MyBase.Format = DateTimePickerFormat.Custom
            ShowFormat()
        End Sub

#Region " Designer-set settings "

        Public Property BindType() As BindTypes
        Public Property CanBeNull() As Boolean
        Public Property DateAsSaved() As DateTimeOffset
        Public Property DateOnly() As Date
        Public Property DateType() As DateTypes
        Public Property IncompleteDate() As Boolean
        Public Property NullableDateAsSaved() As DateTimeOffset?
        Public Property Offset() As DateTimeOffset
        Public Property SuppressValidation() As Boolean
        Public Property UseTime() As Boolean
        Public Property UseUTC() As Boolean
        Public Property UsingShortDate() As Boolean

        ''' <summary>Color.Empty keeps the default colour (the stock picker refuses it).</summary>
        Public Shadows Property CalendarForeColor() As Color
            Get
                Return MyBase.CalendarForeColor
            End Get
            Set(ByVal value As Color)
                If Not value.IsEmpty Then MyBase.CalendarForeColor = value
            End Set
        End Property

        Public Shadows Property CalendarMonthBackground() As Color
            Get
                Return MyBase.CalendarMonthBackground
            End Get
            Set(ByVal value As Color)
                If Not value.IsEmpty Then MyBase.CalendarMonthBackground = value
            End Set
        End Property

#End Region

        Public Shadows Property CustomFormat() As String
            Get
                Return _format
            End Get
            Set(ByVal value As String)
                _format = value
                ShowFormat()
            End Set
        End Property

        ''' <summary>The date, or Date.MinValue when empty.</summary>
        Public Shadows Property Value() As Date
            Get
                ' An empty picker gives Date.MinValue here. The stock DateTimePicker.Value always
                ' holds a date between MinDate and MaxDate.
                If _empty Then Return Date.MinValue
                Return MyBase.Value
            End Get
            Set(ByVal value As Date)
                If value = Date.MinValue Then SetDate(Nothing) Else SetDate(value)
            End Set
        End Property

        ''' <summary>The date as a local DateTimeOffset, or Nothing when empty.</summary>
        Public Property NullableOffset() As DateTimeOffset?
            Get
                If _empty Then Return Nothing
                Return New DateTimeOffset(MyBase.Value)
            End Get
            Set(ByVal value As DateTimeOffset?)
                If value.HasValue AndAlso value.Value > DateTimeOffset.MinValue Then SetDate(value.Value.LocalDateTime) Else SetDate(Nothing)
            End Set
        End Property

        ''' <summary>A read-only picker cannot be changed.</summary>
        Public Property [ReadOnly]() As Boolean
            Get
                Return _readOnly
            End Get
            Set(ByVal value As Boolean)
                _readOnly = value
                Enabled = Not value
            End Set
        End Property

        Private Sub SetDate(ByVal value As Date?)
            Dim before As DateTimeOffset? = NullableOffset
            _setting = True
            Try
                _empty = Not value.HasValue
                If value.HasValue Then
                    Dim theDate As Date = value.Value
                    ' A date outside MinDate to MaxDate is moved to the nearer limit. Setting the
                    ' stock DateTimePicker.Value out of that range throws
                    ' ArgumentOutOfRangeException instead.
                    If theDate < MinDate Then theDate = MinDate
                    If theDate > MaxDate Then theDate = MaxDate
                    MyBase.Value = theDate
                End If
                ShowFormat()
            Finally
                _setting = False
            End Try
            If Not Nullable.Equals(before, NullableOffset) Then RaiseEvent NullableOffsetChanged(Me, System.EventArgs.Empty)
        End Sub

        Private Sub ShowFormat()
            MyBase.CustomFormat = If(_empty, " ", _format)
            ' Mono's picker does not repaint for a new format.
            Invalidate()
        End Sub

        Private Sub OnDateEntered()
            If _empty Then
                _empty = False
                ShowFormat()
            End If
            RaiseEvent NullableOffsetChanged(Me, System.EventArgs.Empty)
            RaiseEvent ValidDateEntered(Me, System.EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnValueChanged(ByVal eventargs As System.EventArgs)
            If Not _setting Then OnDateEntered()
            MyBase.OnValueChanged(eventargs)
        End Sub

        ''' <summary>Opening the calendar of an empty picker takes the date it shows (Mono raises no CloseUp).</summary>
        Private Sub TakeShownDate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DropDown
            If _empty Then OnDateEntered()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If CanBeNull AndAlso Not _readOnly AndAlso (e.KeyCode = Keys.Delete OrElse e.KeyCode = Keys.Back) Then
                SetDate(Nothing)
                RaiseEvent ValidDateEntered(Me, System.EventArgs.Empty)
                e.Handled = True
            End If
            MyBase.OnKeyDown(e)
        End Sub

    End Class

End Namespace

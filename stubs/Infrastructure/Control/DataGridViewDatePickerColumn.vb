' Replaces the maker's TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn: a grid column whose cells edit a date with a date picker.
Imports System.Globalization

Namespace TALMEBEX.Infrastructure.Control

    Public Class DataGridViewDatePickerColumn
        Inherits DataGridViewColumn

        Public Sub New()
            MyBase.New(New DataGridViewDatePickerCell())
        End Sub

        Public Property BindType() As WICDateTimePicker.BindTypes
        Public Property CanBeNull() As Boolean
        Public Property CustomFormat() As String = "MM/dd/yyyy"
        Public Property DateType() As WICDateTimePicker.DateTypes
        Public Property UseUTC() As Boolean

    End Class

    ''' <summary>Shows a DateTimeOffset (or Date) value with the column's CustomFormat and parses it back.</summary>
    Public Class DataGridViewDatePickerCell
        Inherits DataGridViewTextBoxCell

        Friend ReadOnly Property DateFormat() As String
            Get
                Dim theColumn As DataGridViewDatePickerColumn = TryCast(OwningColumn, DataGridViewDatePickerColumn)
                If theColumn Is Nothing OrElse String.IsNullOrEmpty(theColumn.CustomFormat) Then Return "d"
                Return theColumn.CustomFormat
            End Get
        End Property

        Public Overrides ReadOnly Property EditType() As Type
            Get
                Return GetType(DataGridViewDatePickerEditingControl)
            End Get
        End Property

        Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, _
                                                       ByVal valueTypeConverter As TypeConverter, ByVal formattedValueTypeConverter As TypeConverter, _
                                                       ByVal context As DataGridViewDataErrorContexts) As Object
            If TypeOf value Is DateTimeOffset Then
                Dim theDate As DateTimeOffset = CType(value, DateTimeOffset)
                If theDate = DateTimeOffset.MinValue Then Return String.Empty
                Return theDate.LocalDateTime.ToString(DateFormat, CultureInfo.CurrentCulture)
            ElseIf TypeOf value Is Date Then
                If CDate(value) = Date.MinValue Then Return String.Empty
                Return CDate(value).ToString(DateFormat, CultureInfo.CurrentCulture)
            End If
            Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
        End Function

        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, _
                                                      ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
            Dim text As String = TryCast(formattedValue, String)
            Dim isDate As Boolean = ValueType Is GetType(Date) OrElse ValueType Is GetType(Date?)
            If String.IsNullOrWhiteSpace(text) Then
                If ValueType Is GetType(DateTimeOffset) Then Return DateTimeOffset.MinValue
                If ValueType Is GetType(Date) Then Return Date.MinValue
                Return Nothing
            End If
            Dim theDate As Date = Date.ParseExact(text, DateFormat, CultureInfo.CurrentCulture)
            If isDate Then Return theDate
            Return New DateTimeOffset(theDate)
        End Function

        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            ' Mono's text box cell would put its own TextBox in place of the picker.
            If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            Dim picker As DataGridViewDatePickerEditingControl = TryCast(DataGridView.EditingControl, DataGridViewDatePickerEditingControl)
            If picker Is Nothing Then Return
            picker.CustomFormat = DateFormat
            Dim value As Object = GetValue(rowIndex)
            If TypeOf value Is DateTimeOffset AndAlso CType(value, DateTimeOffset) > DateTimeOffset.MinValue Then
                picker.ShowDate(CType(value, DateTimeOffset).LocalDateTime)
            ElseIf TypeOf value Is Date AndAlso CDate(value) > Date.MinValue Then
                picker.ShowDate(CDate(value))
            Else
                picker.ShowDate(Date.Today)
            End If
        End Sub

    End Class

    ''' <summary>The date picker that edits a DataGridViewDatePickerCell.</summary>
    Public Class DataGridViewDatePickerEditingControl
        Inherits DateTimePicker
        Implements IDataGridViewEditingControl

        Private _showing As Boolean

        Public Sub New()
            Format = DateTimePickerFormat.Custom
        End Sub

        ''' <summary>Shows the cell's date without marking the cell changed.</summary>
        Friend Sub ShowDate(ByVal value As Date)
            _showing = True
            Me.Value = value
            _showing = False
            EditingControlValueChanged = False
        End Sub

        Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged

        Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Value.ToString(CustomFormat, CultureInfo.CurrentCulture)
            End Get
            Set(ByVal value As Object)
                Dim theDate As Date
                If Date.TryParseExact(TryCast(value, String), CustomFormat, CultureInfo.CurrentCulture, DateTimeStyles.None, theDate) Then Me.Value = theDate
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return Cursor
            End Get
        End Property

        Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return EditingControlFormattedValue
        End Function

        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            ' Only the style's font is applied, so the style's colours and alignment are ignored.
            ' The stock DataGridViewTextBoxEditingControl also takes its colours and text
            ' alignment from the cell style.
            Font = dataGridViewCellStyle.Font
        End Sub

        Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                    Return True
                Case Else
                    Return Not dataGridViewWantsInputKey
            End Select
        End Function

        ''' <summary>
        ''' The body is empty, so selectAll has no effect. The stock text box editing control
        ''' selects all its text when selectAll is True.
        ''' </summary>
        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        End Sub

        Protected Overrides Sub OnValueChanged(ByVal eventargs As System.EventArgs)
            If Not _showing Then
                EditingControlValueChanged = True
                If EditingControlDataGridView IsNot Nothing Then EditingControlDataGridView.NotifyCurrentCellDirty(True)
            End If
            MyBase.OnValueChanged(eventargs)
        End Sub

    End Class

End Namespace

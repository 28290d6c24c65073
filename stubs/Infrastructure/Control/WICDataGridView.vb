' Replaces the maker's TALMEBEX.Infrastructure.Control.WICDataGridView: a grid that keeps the user on a row that is not valid.
Namespace TALMEBEX.Infrastructure.Control

    Public Class WICDataGridView
        Inherits DataGridView

        Private WithEvents _source As BindingSource
        Private _addingNew As Boolean

        Public Property AddRowButton() As Button
        Public Property RemoveRowButton() As Button
        ''' <summary>The index of the row being edited, or -1.</summary>
        Public Property RowEditing() As Integer = -1
        ''' <summary>While False the user cannot move to another row of the grid.</summary>
        Public Property RowValid() As Boolean = True

        Public Sub SetGridStyle()
            EnableHeadersVisualStyles = False
            BackgroundColor = SystemColors.Window
            ColumnHeadersDefaultCellStyle.BackColor = SystemColors.ActiveCaption
            ColumnHeadersDefaultCellStyle.ForeColor = SystemColors.ActiveCaptionText
            AlternatingRowsDefaultCellStyle.BackColor = SystemColors.ControlLight
        End Sub

        Protected Overrides Sub OnDataSourceChanged(ByVal e As System.EventArgs)
            MyBase.OnDataSourceChanged(e)
            _source = TryCast(DataSource, BindingSource)
        End Sub

        Private Sub Source_AddingNew(ByVal sender As Object, ByVal e As AddingNewEventArgs) Handles _source.AddingNew
            _addingNew = True
        End Sub

        ''' <summary>A row added through the BindingSource becomes the current one (Mono leaves the position where it was).</summary>
        Private Sub Source_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs) Handles _source.ListChanged
            If _addingNew AndAlso e.ListChangedType = ListChangedType.ItemAdded Then
                _addingNew = False
                _source.Position = e.NewIndex
                Dim firstColumn As DataGridViewColumn = Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) c.Visible)
                If e.NewIndex < RowCount AndAlso firstColumn IsNot Nothing AndAlso (CurrentCell Is Nothing OrElse CurrentCell.RowIndex <> e.NewIndex) Then
                    CurrentCell = Me(firstColumn.Index, e.NewIndex)
                End If
            End If
        End Sub

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            RowEditing = e.RowIndex
            MyBase.OnCellBeginEdit(e)
        End Sub

        Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal setAnchorCellAddress As Boolean, _
                                                               ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean
            Dim fromRow As Integer = CurrentCellAddress.Y
            If rowIndex <> fromRow AndAlso fromRow >= 0 AndAlso rowIndex >= 0 Then
                ' The user (the grid has the focus) cannot move off a row that is not valid.
                If Not RowValid AndAlso ContainsFocus Then Return False
                RowEditing = -1
            End If
            Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        End Function

    End Class

End Namespace

' Replaces the maker's navigator user control of TALMEBEX.Infrastructure.Layout: a row picker with Add/Edit/Delete buttons.
Namespace TALMEBEX.Infrastructure.Layout

    ''' <summary>
    ''' Lists the rows of a BindingSource in a combo; choosing one moves the position, and moving the
    ''' position selects it (the combo shares the BindingSource's CurrencyManager).
    ''' </summary>
    Public Class NavigatorUserControl
        Inherits UserControl

        Public ReadOnly lblNavigatorLeft As New Label With {.TextAlign = ContentAlignment.MiddleRight, .Size = New Size(100, 22), .UseMnemonic = False}
        Public ReadOnly cboNavigator As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Size = New Size(200, 25)}
        Private WithEvents btnEdit As New Button With {.Text = "&Edit"}
        Private ReadOnly btnAdd As New Button With {.Text = "&Add"}
        Private ReadOnly btnDelete As New Button With {.Text = "&Delete"}
        Private _bindingSource As BindingSource

        Public Event EditItemClick As EventHandler

        Public Sub New()
            Dim flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .Padding = New Padding(0, 8, 0, 0)}
            flow.Controls.AddRange(New System.Windows.Forms.Control() {lblNavigatorLeft, cboNavigator, btnAdd, btnEdit, btnDelete})
            Controls.Add(flow)
            Size = New Size(760, 47)
        End Sub

        Public WriteOnly Property NavigatorLabelText() As String
            Set(ByVal value As String)
                lblNavigatorLeft.Text = value
            End Set
        End Property

        Public WriteOnly Property NavigatorAddIsUsed() As Boolean
            Set(ByVal value As Boolean)
                btnAdd.Visible = value
            End Set
        End Property

        Public WriteOnly Property NavigatorAddIsEnabled() As Boolean
            Set(ByVal value As Boolean)
                btnAdd.Enabled = value
            End Set
        End Property

        Public WriteOnly Property NavigatorDeleteIsUsed() As Boolean
            Set(ByVal value As Boolean)
                btnDelete.Visible = value
            End Set
        End Property

        Public WriteOnly Property NavigatorDeleteIsEnabled() As Boolean
            Set(ByVal value As Boolean)
                btnDelete.Enabled = value
            End Set
        End Property

        Public WriteOnly Property NavigatorEditIsUsed() As Boolean
            Set(ByVal value As Boolean)
                btnEdit.Visible = value
            End Set
        End Property

        Public Property NavigatorEditIsEnabled() As Boolean
            Get
                Return btnEdit.Enabled
            End Get
            Set(ByVal value As Boolean)
                btnEdit.Enabled = value
            End Set
        End Property

        Public Property DisplayMember() As String
        Public Property ValueMember() As String

        Public Property BindingSource() As BindingSource
            Get
                Return _bindingSource
            End Get
            Set(ByVal value As BindingSource)
                If _bindingSource IsNot Nothing Then
                    RemoveHandler _bindingSource.ListChanged, AddressOf SyncSelection
                    RemoveHandler _bindingSource.PositionChanged, AddressOf SyncSelection
                End If
                _bindingSource = value
                If value IsNot Nothing Then
                    AddHandler value.ListChanged, AddressOf SyncSelection
                    AddHandler value.PositionChanged, AddressOf SyncSelection
                End If
                cboNavigator.DataSource = Nothing
                cboNavigator.DisplayMember = DisplayMember
                cboNavigator.ValueMember = ValueMember
                cboNavigator.DataSource = value
            End Set
        End Property

        ''' <summary>While False the rows cannot be changed through the navigator.</summary>
        Public Property EnableNavigation() As Boolean
            Get
                Return cboNavigator.Enabled
            End Get
            Set(ByVal value As Boolean)
                cboNavigator.Enabled = value
            End Set
        End Property

        ''' <summary>Keeps the combo on the current row (Mono's combo loses its selection when the list resets).</summary>
        Private Sub SyncSelection(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim position As Integer = _bindingSource.Position
            If position >= 0 AndAlso position < cboNavigator.Items.Count AndAlso cboNavigator.SelectedIndex <> position Then
                cboNavigator.SelectedIndex = position
            End If
        End Sub

        Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
            RaiseEvent EditItemClick(Me, System.EventArgs.Empty)
        End Sub

    End Class

End Namespace

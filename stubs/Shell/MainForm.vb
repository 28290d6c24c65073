' Stand-in for the host shell's main window: navigation, workspace, toolbar, status bar and message list.
Imports System.ComponentModel
Imports System.Reflection
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Constants
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.LAClinicEBTInventory

Public Class MainForm
    Inherits Form

    Public Const ModuleName As String = "LA/Clinic EBT Card Inventory"

    Private ReadOnly _workItem As WorkItem
    Private ReadOnly _views As New Dictionary(Of String, Type) From {
        {"Summary", GetType(OPLAClinicEBTCardInventorySummary)},
        {"Shipment Receiving", GetType(OPLAClinicEBTCardInventoryShipRec)},
        {"Adjustments", GetType(OPLAClinicEBTCardInventoryAdjustments)}}

    Public ReadOnly Navigation As New TreeView With {.Dock = DockStyle.Left, .Width = 230, .HideSelection = False}
    Public ReadOnly Workspace As New WorkspacePanel With {.Dock = DockStyle.Fill}
    Public ReadOnly Toolbar As New ToolStrip
    Public ReadOnly StatusBar As New StatusStrip
    Public ReadOnly StatusLabel As New ToolStripStatusLabel With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
    Public ReadOnly Messages As New ListBox With {.Dock = DockStyle.Bottom, .Height = 80}
    ''' <summary>Everything that takes input; disabled while a status update asks for a lock.</summary>
    Public ReadOnly Body As New Panel With {.Dock = DockStyle.Fill}
    Public Property CurrentView As BaseClass_Form

    Public Sub New(ByVal rootWorkItem As WorkItem)
        _workItem = rootWorkItem
        Text = "TALMEBEX - " & ModuleName
        Size = New Size(1150, 780)
        ' The views' 13-pixel labels fit Mono's default face only at this size.
        Font = New Font(Font.FontFamily, 7.5F)

        ' After Close no node is selected, so a click on the closed view's node opens it again.
        Toolbar.Items.Add(New ToolStripButton("&Close", Nothing, Sub() If CloseCurrentView() Then Navigation.SelectedNode = Nothing))
        StatusBar.Items.Add(StatusLabel)
        ' A presenter's system message goes with the messages it showed.
        AddHandler StatusBar.ItemRemoved, Sub(sender, e) If e.Item.Name = "SystemMessage" Then Messages.Items.Clear()
        Body.Controls.AddRange(New Control() {Workspace, Navigation, Messages, Toolbar})
        Controls.AddRange(New Control() {Body, StatusBar})

        Dim moduleNode As TreeNode = Navigation.Nodes.Add(ModuleName)
        For Each viewName As String In _views.Keys
            moduleNode.Nodes.Add(viewName)
        Next
        moduleNode.Expand()
        AddHandler Navigation.AfterSelect, Sub(sender, e) If e.Node IsNot Nothing AndAlso e.Node.Parent IsNot Nothing Then ShowView(e.Node.Text)

        _workItem.Workspaces.Add(WorkspaceNames.MainWorkspace, Workspace)
        _workItem.UIExtensionSites.RegisterSite(UIExtensionSiteNames.MainToolbar, Toolbar)
        _workItem.UIExtensionSites.RegisterSite(UIExtensionSiteNames.SystemMessage, StatusBar)
        _workItem.Items.Add(Me)
    End Sub

#Region " Views "

    ''' <summary>
    ''' Opens a view of the module. An open view is first told that the user moves within the module
    ''' ("LA/Clinic EBT") and then asked to close ("CloseYourView"); the new view opens only when it closed.
    ''' </summary>
    Public Function ShowView(ByVal viewName As String) As Boolean
        If CurrentView IsNot Nothing Then
            If CurrentView.ViewName = ModuleName & " - " & viewName Then Return True
            Publish("LA/Clinic EBT")
            If Not CloseCurrentView() Then Return False
        End If
        Dim view As BaseClass_Form = CType(_workItem.SmartParts.AddNew(_views(viewName)), BaseClass_Form)
        view.ViewName = ModuleName & " - " & view.HeaderText
        ReportItemChanges(view)
        FollowLists(view)
        StoreEmptyAsNothing(view)
        CurrentView = view
        _workItem.Workspaces(WorkspaceNames.MainWorkspace).Show(view)
        Return True
    End Function

    ''' <summary>The Close button: asks the open view to close; True when it did.</summary>
    Public Function CloseCurrentView() As Boolean
        If CurrentView Is Nothing OrElse Not Publish("CloseYourView") Then Return CurrentView Is Nothing
        _workItem.SmartParts.Remove(CurrentView)
        CurrentView = Nothing
        Return True
    End Function

    ''' <summary>
    ''' .NET's BindingSource reports a property change of its current item as ItemChanged, and the
    ''' views validate on it, .NET's bindings of that property show the new value, and with no current
    ''' item .NET's bindings empty their controls; Mono's do none of these, so the shell adds them to
    ''' the views it shows.
    ''' </summary>
    Private Shared Sub ReportItemChanges(ByVal view As Form)
        For Each field As FieldInfo In view.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            Dim source As BindingSource = TryCast(field.GetValue(view), BindingSource)
            If source Is Nothing Then Continue For
            Dim current As INotifyPropertyChanged = Nothing
            Dim changed As PropertyChangedEventHandler = Sub(sender, e)
                                                             For Each binding As Binding In source.CurrencyManager.Bindings
                                                                 If binding.BindingMemberInfo.BindingField = e.PropertyName Then binding.ReadValue()
                                                             Next
                                                             source.ResetCurrentItem()
                                                         End Sub
            Dim follow As EventHandler = Sub(sender, e)
                                             If current IsNot Nothing Then RemoveHandler current.PropertyChanged, changed
                                             Dim hasCurrent As Boolean = source.Position >= 0 AndAlso source.Position < source.Count
                                             current = If(hasCurrent, TryCast(source.Current, INotifyPropertyChanged), Nothing)
                                             If current IsNot Nothing Then AddHandler current.PropertyChanged, changed
                                             If hasCurrent Then Return
                                             For Each binding As Binding In source.CurrencyManager.Bindings
                                                 TypeDescriptor.GetProperties(binding.Control)(binding.PropertyName).SetValue(binding.Control, Nothing)
                                             Next
                                         End Sub
            AddHandler source.PositionChanged, follow
            AddHandler source.ListChanged, Sub(sender, e) follow(sender, e)
        Next
    End Sub

    ''' <summary>
    ''' .NET stores an emptied control's value into a Nullable property as Nothing; Mono stores its
    ''' DataSourceNullValue, DBNull, which the property refuses, so the control never validates.
    ''' </summary>
    Private Shared Sub StoreEmptyAsNothing(ByVal parent As Control)
        For Each child As Control In parent.Controls
            For Each binding As Binding In child.DataBindings
                binding.DataSourceNullValue = Nothing
            Next
            StoreEmptyAsNothing(child)
        Next
    End Sub

    ''' <summary>
    ''' .NET's grid binds its columns again when its list gets items of another kind (a new data
    ''' source or member of its BindingSource, or another current item of a parent list), its combo box
    ''' cells show the DisplayMember and store the ValueMember, and a combo box shows an item whose
    ''' DisplayMember is empty as blank; Mono's do none of these, so the shell adds them to the views it shows.
    ''' </summary>
    Private Shared Sub FollowLists(ByVal view As Form)
        For Each field As FieldInfo In view.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            Dim combo As ComboBox = TryCast(field.GetValue(view), ComboBox)
            If combo IsNot Nothing Then
                combo.FormattingEnabled = True
                AddHandler combo.Format, Sub(sender, e) If e.Value Is e.ListItem AndAlso combo.DisplayMember <> "" Then e.Value = String.Empty
            End If
            Dim grid As DataGridView = TryCast(field.GetValue(view), DataGridView)
            Dim source As BindingSource = If(grid Is Nothing, Nothing, TryCast(grid.DataSource, BindingSource))
            If source Is Nothing Then Continue For
            Dim boundTo As Type = ListBindingHelper.GetListItemType(source.List)
            AddHandler source.ListChanged, Sub(sender, e)
                                               Dim itemType As Type = ListBindingHelper.GetListItemType(source.List)
                                               If e.ListChangedType <> ListChangedType.Reset OrElse itemType Is boundTo Then Return
                                               boundTo = itemType
                                               grid.DataSource = Nothing
                                               grid.DataSource = source
                                           End Sub
            AddHandler grid.CellFormatting, Sub(sender, e)
                                                Dim column As DataGridViewComboBoxColumn = If(e.ColumnIndex < 0, Nothing, TryCast(grid.Columns(e.ColumnIndex), DataGridViewComboBoxColumn))
                                                Dim item As Object = If(column Is Nothing, Nothing, ListItem(column, column.ValueMember, e.Value))
                                                If item Is Nothing Then Return
                                                e.Value = ItemValue(item, column.DisplayMember)
                                                e.FormattingApplied = True
                                            End Sub
            AddHandler grid.EditingControlShowing, Sub(sender, e)
                                                       Dim editor As ComboBox = TryCast(e.Control, ComboBox)
                                                       Dim column As DataGridViewComboBoxColumn = TryCast(grid.CurrentCell.OwningColumn, DataGridViewComboBoxColumn)
                                                       If editor Is Nothing OrElse column Is Nothing OrElse column.DataSource Is Nothing Then Return
                                                       ' Unbound, the list may start with no item selected.
                                                       editor.DataSource = Nothing
                                                       editor.DisplayMember = column.DisplayMember
                                                       editor.Items.AddRange(ListItems(column).ToArray())
                                                       editor.SelectedItem = ListItem(column, column.ValueMember, grid.CurrentCell.Value)
                                                   End Sub
            AddHandler grid.CellValueChanged, Sub(sender, e)
                                                  If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Return
                                                  Dim column As DataGridViewComboBoxColumn = TryCast(grid.Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
                                                  Dim cell As DataGridViewCell = grid(e.ColumnIndex, e.RowIndex)
                                                  Dim item As Object = If(column Is Nothing, Nothing, ListItem(column, column.DisplayMember, cell.Value))
                                                  If item IsNot Nothing AndAlso Not Equals(cell.Value, ItemValue(item, column.ValueMember)) Then cell.Value = ItemValue(item, column.ValueMember)
                                              End Sub
        Next
    End Sub

    ''' <summary>The items of a combo box column's list.</summary>
    Private Shared Function ListItems(ByVal column As DataGridViewComboBoxColumn) As IEnumerable(Of Object)
        Return CType(ListBindingHelper.GetList(column.DataSource), Collections.IList).Cast(Of Object)()
    End Function

    ''' <summary>The item of a combo box column's list whose member holds the value.</summary>
    Private Shared Function ListItem(ByVal column As DataGridViewComboBoxColumn, ByVal member As String, ByVal value As Object) As Object
        If value Is Nothing OrElse column.DataSource Is Nothing Then Return Nothing
        Return ListItems(column).FirstOrDefault(Function(item) Equals(ItemValue(item, member), value))
    End Function

    Private Shared Function ItemValue(ByVal item As Object, ByVal member As String) As Object
        Return TypeDescriptor.GetProperties(item)(member).GetValue(item)
    End Function

    Private Function Publish(ByVal topic As String) As Boolean
        Dim e As New EventArgs(Of Boolean)(True)
        _workItem.EventTopics(topic).Fire(Me, e, _workItem, PublicationScope.Global)
        Return e.Data
    End Function

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        e.Cancel = Not Publish("Close")
        MyBase.OnFormClosing(e)
    End Sub

#End Region

#Region " Subscriptions "

    <EventSubscription("StatusUpdate", ThreadOption.UserInterface)> _
    Public Sub OnStatusUpdate(ByVal sender As Object, ByVal e As EventArgs(Of String))
        StatusLabel.Text = e.Data
    End Sub

    <EventSubscription("StatusUpdateWithLock", ThreadOption.UserInterface)> _
    Public Sub OnStatusUpdateWithLock(ByVal sender As Object, ByVal e As EventArgs(Of String, Boolean))
        StatusLabel.Text = e.Data
        Body.Enabled = Not e.Data2
    End Sub

    <EventSubscription("ShowMessages", ThreadOption.UserInterface)> _
    Public Sub OnShowMessages(ByVal sender As Object, ByVal e As EventArgs(Of ClientList(Of cErrorMessage)))
        Messages.Items.Clear()
        For Each message As cErrorMessage In e.Data
            Messages.Items.Add(message.PublicErrorDc)
        Next
    End Sub

#End Region

End Class

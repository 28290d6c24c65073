' Stand-in for Microsoft.Practices.CompositeUI, .SmartParts and Microsoft.Practices.ObjectBuilder (no registry serves them): WorkItem, services, injection, workspaces, UI extension sites.
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>
    ''' This stub attribute has no Type or Required setting, unlike CompositeUI's, so every property
    ''' marked with it is resolved by its declared type and a missing service always throws.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Parameter Or AttributeTargets.Property)> _
    Public Class ServiceDependencyAttribute
        Inherits Attribute
    End Class

    Public Class ServiceMissingException
        Inherits Exception

        Public Sub New(ByVal serviceType As Type)
            MyBase.New("Service " & serviceType.FullName & " is not available in the current context.")
        End Sub
    End Class

    Public Class WorkItem
        Implements IDisposable

        Private ReadOnly _eventTopics As New EventTopicCollection

        Public Sub New()
            Services = New ServiceCollection(Me)
            Items = New ManagedObjectCollection(Me)
            SmartParts = New ManagedObjectCollection(Me)
        End Sub

        ''' <summary>
        ''' Parent is settable here, whereas CompositeUI exposes it read-only and sets it when a
        ''' child WorkItem is added through a WorkItems collection, which this stub does not have.
        ''' </summary>
        Public Property Parent As WorkItem
        Public ReadOnly Property Services As ServiceCollection
        Public ReadOnly Property State As New State
        Public ReadOnly Property Items As ManagedObjectCollection
        Public ReadOnly Property SmartParts As ManagedObjectCollection
        Public ReadOnly Property Workspaces As New WorkspaceCollection
        Public ReadOnly Property UIExtensionSites As New UIExtensionSiteCollection

        ''' <summary>One event broker per WorkItem tree: the root's.</summary>
        Public ReadOnly Property EventTopics As EventTopicCollection
            Get
                If Parent IsNot Nothing Then Return Parent.EventTopics
                Return _eventTopics
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            Items.Clear()
            SmartParts.Clear()
        End Sub

    End Class

    Public Class ServiceCollection

        Private ReadOnly _owner As WorkItem
        Private ReadOnly _services As New Dictionary(Of Type, Object)

        Friend Sub New(ByVal owner As WorkItem)
            _owner = owner
        End Sub

        Public Sub Add(Of TService)(ByVal instance As TService)
            Add(GetType(TService), instance)
        End Sub

        ''' <summary>
        ''' A second Add for the same service type silently replaces the first here, while
        ''' CompositeUI throws an ArgumentException when a service of that type is already
        ''' registered.
        ''' </summary>
        Public Sub Add(ByVal serviceType As Type, ByVal instance As Object)
            _services(serviceType) = instance
        End Sub

        Public Function [Get](Of TService)() As TService
            Return CType([Get](GetType(TService), False), TService)
        End Function

        Public Function [Get](Of TService)(ByVal ensureExists As Boolean) As TService
            Return CType([Get](GetType(TService), ensureExists), TService)
        End Function

        Public Function [Get](ByVal serviceType As Type, ByVal ensureExists As Boolean) As Object
            If serviceType Is GetType(WorkItem) Then Return _owner
            Dim found As Object = Nothing
            If Not _services.TryGetValue(serviceType, found) AndAlso _owner.Parent IsNot Nothing Then
                found = _owner.Parent.Services.Get(serviceType, False)
            End If
            If found Is Nothing AndAlso ensureExists Then Throw New ServiceMissingException(serviceType)
            Return found
        End Function

    End Class

    Public Class State

        Private ReadOnly _values As New Dictionary(Of String, Object)

        Default Public Property Item(ByVal key As String) As Object
            Get
                Dim value As Object = Nothing
                _values.TryGetValue(key, value)
                Return value
            End Get
            Set(ByVal value As Object)
                _values(key) = value
            End Set
        End Property

        Public Sub Remove(ByVal key As String)
            _values.Remove(key)
        End Sub

    End Class

    ''' <summary>
    ''' Builds objects in a WorkItem: constructor and <c>ServiceDependency</c> property injection,
    ''' <c>CreateNew</c> properties, and registration with the event broker.
    ''' </summary>
    Public Class ManagedObjectCollection

        Private ReadOnly _owner As WorkItem
        Private ReadOnly _items As New List(Of Object)

        Friend Sub New(ByVal owner As WorkItem)
            _owner = owner
        End Sub

        Public Function AddNew(Of T)() As T
            Return CType(AddNew(GetType(T)), T)
        End Function

        Public Function AddNew(ByVal type As Type) As Object
            Dim ctor = type.GetConstructors().OrderByDescending(Function(c) c.GetParameters().Length).First()
            Dim args = ctor.GetParameters().Select(Function(p) _owner.Services.Get(p.ParameterType, True)).ToArray()
            Dim item = ctor.Invoke(args)
            Add(item)
            Return item
        End Function

        Public Sub Add(ByVal item As Object)
            For Each prop In item.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                If prop.IsDefined(GetType(ServiceDependencyAttribute), True) Then
                    prop.SetValue(item, _owner.Services.Get(prop.PropertyType, True), Nothing)
                ElseIf prop.IsDefined(GetType(ObjectBuilder.CreateNewAttribute), True) Then
                    prop.SetValue(item, _owner.Items.AddNew(prop.PropertyType), Nothing)
                End If
            Next
            _owner.EventTopics.Register(item, _owner)
            _items.Add(item)
        End Sub

        Public Sub Remove(ByVal item As Object)
            _owner.EventTopics.Unregister(item)
            _items.Remove(item)
        End Sub

        Public Function Contains(ByVal item As Object) As Boolean
            Return _items.Contains(item)
        End Function

        Friend Sub Clear()
            For Each item In _items.ToArray()
                Remove(item)
            Next
        End Sub

    End Class

    Public Class WorkspaceCollection
        Implements IEnumerable(Of IWorkspace)

        Private ReadOnly _workspaces As New Dictionary(Of String, IWorkspace)

        Public Sub Add(ByVal name As String, ByVal workspace As IWorkspace)
            _workspaces(name) = workspace
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As IWorkspace
            Get
                Dim workspace As IWorkspace = Nothing
                _workspaces.TryGetValue(name, workspace)
                Return workspace
            End Get
        End Property

        Public ReadOnly Property Values As ICollection(Of IWorkspace)
            Get
                Return _workspaces.Values
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of IWorkspace) Implements IEnumerable(Of IWorkspace).GetEnumerator
            Return _workspaces.Values.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

    Public Class UIExtensionSiteCollection

        Private ReadOnly _sites As New Dictionary(Of String, UIExtensionSite)

        ''' <summary>
        ''' Only a ToolStrip can be registered as a site in this stub, whereas CompositeUI accepts
        ''' other UI elements through adapters.
        ''' </summary>
        Public Sub RegisterSite(ByVal name As String, ByVal site As System.Windows.Forms.ToolStrip)
            _sites(name) = New UIExtensionSite(site)
        End Sub

        Public Function Contains(ByVal name As String) As Boolean
            Return _sites.ContainsKey(name)
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As UIExtensionSite
            Get
                Return _sites(name)
            End Get
        End Property

    End Class

    Public Class UIExtensionSite

        Private ReadOnly _toolStrip As System.Windows.Forms.ToolStrip

        Friend Sub New(ByVal toolStrip As System.Windows.Forms.ToolStrip)
            _toolStrip = toolStrip
        End Sub

        Public Function Add(ByVal item As System.Windows.Forms.ToolStripItem) As System.Windows.Forms.ToolStripItem
            _toolStrip.Items.Add(item)
            Return item
        End Function

        Public Sub Remove(ByVal item As System.Windows.Forms.ToolStripItem)
            _toolStrip.Items.Remove(item)
        End Sub

    End Class

    ''' <summary>A module's start class: the host builds it with Items.AddNew and calls Load.</summary>
    Public Class ModuleInit

        Public Overridable Sub Load()
        End Sub

    End Class

End Namespace

Namespace Microsoft.Practices.CompositeUI.SmartParts

    <AttributeUsage(AttributeTargets.Class)> _
    Public Class SmartPartAttribute
        Inherits Attribute
    End Class

    Public Interface IWorkspace
        Sub Show(ByVal smartPart As Object)
        Sub Close(ByVal smartPart As Object)
        ReadOnly Property ActiveSmartPart As Object
    End Interface

End Namespace

Namespace Microsoft.Practices.ObjectBuilder

    <AttributeUsage(AttributeTargets.Property)> _
    Public Class CreateNewAttribute
        Inherits Attribute
    End Class

End Namespace

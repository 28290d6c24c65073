' Stand-in for Microsoft.Practices.CompositeUI.EventBroker (no registry serves it): a synchronous event broker, one per WorkItem tree.
Imports System.Runtime.ExceptionServices

Namespace Microsoft.Practices.CompositeUI.EventBroker

    Public Enum PublicationScope
        [Global]
        WorkItem
        Descendants
    End Enum

    Public Enum ThreadOption
        Publisher
        Background
        UserInterface
    End Enum

    <AttributeUsage(AttributeTargets.Event, AllowMultiple:=True)> _
    Public Class EventPublicationAttribute
        Inherits Attribute

        Public Sub New(ByVal topic As String, ByVal scope As PublicationScope)
            Me.Topic = topic
            Me.Scope = scope
        End Sub

        Public ReadOnly Property Topic As String
        Public ReadOnly Property Scope As PublicationScope
    End Class

    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)> _
    Public Class EventSubscriptionAttribute
        Inherits Attribute

        Public Sub New(ByVal topic As String)
            Me.Topic = topic
        End Sub

        Public Sub New(ByVal topic As String, ByVal threadOption As ThreadOption)
            Me.Topic = topic
            Thread = threadOption
        End Sub

        Public ReadOnly Property Topic As String
        Public Property Thread As ThreadOption
    End Class

    Public Class EventTopicCollection

        Private ReadOnly _topics As New Dictionary(Of String, EventTopic)

        Default Public ReadOnly Property Item(ByVal topic As String) As EventTopic
            Get
                If Not _topics.ContainsKey(topic) Then _topics(topic) = New EventTopic(topic)
                Return _topics(topic)
            End Get
        End Property

        ''' <summary>Hooks the item's published events and records its subscription methods.</summary>
        Friend Sub Register(ByVal item As Object, ByVal workItem As WorkItem)
            For Each ev In item.GetType().GetEvents()
                For Each pub As EventPublicationAttribute In ev.GetCustomAttributes(GetType(EventPublicationAttribute), True)
                    Dim publication As New Publication With {.Target = item, .EventInfo = ev, .Topic = Me(pub.Topic), .WorkItem = workItem, .Scope = pub.Scope}
                    publication.Handler = [Delegate].CreateDelegate(ev.EventHandlerType, publication, GetType(Publication).GetMethod("Forward"))
                    ev.AddEventHandler(item, publication.Handler)
                    publication.Topic.Publications.Add(publication)
                Next
            Next
            For Each method In item.GetType().GetMethods(BindingFlags.Public Or BindingFlags.Instance)
                For Each subs As EventSubscriptionAttribute In method.GetCustomAttributes(GetType(EventSubscriptionAttribute), True)
                    Me(subs.Topic).Subscribers.Add(New KeyValuePair(Of Object, MethodInfo)(item, method))
                Next
            Next
        End Sub

        Friend Sub Unregister(ByVal item As Object)
            For Each topic In _topics.Values
                For Each publication In topic.Publications.Where(Function(p) p.Target Is item).ToArray()
                    publication.EventInfo.RemoveEventHandler(item, publication.Handler)
                    topic.Publications.Remove(publication)
                Next
                topic.Subscribers.RemoveAll(Function(s) s.Key Is item)
            Next
        End Sub

    End Class

    Public Class EventTopic

        Friend ReadOnly Publications As New List(Of Publication)
        Friend ReadOnly Subscribers As New List(Of KeyValuePair(Of Object, MethodInfo))

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String

        ''' <summary>Calls every subscriber of the topic, in registration order, synchronously.</summary>
        Public Sub Fire(ByVal sender As Object, ByVal e As System.EventArgs, ByVal workItem As WorkItem, ByVal scope As PublicationScope)
            ' The workItem and scope arguments and each subscription's Thread option are ignored
            ' here, so every subscriber runs on the publishing thread, unlike CompositeUI, which
            ' filters by PublicationScope and dispatches Background and UserInterface
            ' subscriptions.
            For Each subscriber In Subscribers.ToArray()
                If Not Subscribers.Contains(subscriber) Then Continue For
                Try
                    subscriber.Value.Invoke(subscriber.Key, New Object() {sender, e})
                Catch ex As TargetInvocationException
                    ' The first failing subscriber's exception is rethrown at once and later
                    ' subscribers are skipped, whereas CompositeUI calls them all and then throws
                    ' an EventTopicException.
                    ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                End Try
            Next
        End Sub

    End Class

    Friend Class Publication
        Public Target As Object
        Public EventInfo As EventInfo
        Public Handler As [Delegate]
        Public Topic As EventTopic
        Public WorkItem As WorkItem
        Public Scope As PublicationScope

        Public Sub Forward(ByVal sender As Object, ByVal e As System.EventArgs)
            Topic.Fire(sender, e, WorkItem, Scope)
        End Sub
    End Class

End Namespace

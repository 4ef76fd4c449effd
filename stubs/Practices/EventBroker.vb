' Stand-in for CompositeUI's event broker: a .NET event marked EventPublication fires its topic,
' and every public (sender, e) method marked EventSubscription for that topic is called.
Namespace Microsoft.Practices.CompositeUI.EventBroker

    Public Enum ThreadOption
        UserInterface
    End Enum

    Public Enum PublicationScope
        [Global]
    End Enum

    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public NotInheritable Class EventSubscriptionAttribute
        Inherits Attribute

        Public Sub New(ByVal topic As String)
            Me.Topic = topic
        End Sub

        Public ReadOnly Property Topic As String

        ''' <summary>Handlers run on the firing thread, which is the UI thread in this program.</summary>
        Public Property Thread As ThreadOption
    End Class

    <AttributeUsage(AttributeTargets.Event)>
    Public NotInheritable Class EventPublicationAttribute
        Inherits Attribute

        ''' <summary>
        ''' The scope argument is dropped here, so every subscriber to the topic is called.
        ''' Composite UI's broker instead limits delivery to the work items that the scope names.
        ''' </summary>
        Public Sub New(ByVal topic As String, ByVal scope As PublicationScope)
            Me.Topic = topic
        End Sub

        Public ReadOnly Property Topic As String
    End Class

    Public Class EventTopic

        Private ReadOnly _subscribers As New List(Of KeyValuePair(Of Object, MethodInfo))

        Public Sub Fire(ByVal sender As Object, ByVal e As EventArgs)
            For Each subscriber As KeyValuePair(Of Object, MethodInfo) In _subscribers.ToArray()
                ' An exception from one subscriber stops the loop here and leaves the later
                ' subscribers uncalled. Composite UI calls every subscriber and then reports the
                ' failures together.
                subscriber.Value.Invoke(subscriber.Key, New Object() {sender, e})
            Next
        End Sub

        Friend Sub Subscribe(ByVal target As Object, ByVal handler As MethodInfo)
            _subscribers.Add(New KeyValuePair(Of Object, MethodInfo)(target, handler))
        End Sub

        Friend Sub Unsubscribe(ByVal target As Object)
            _subscribers.RemoveAll(Function(s) s.Key Is target)
        End Sub

    End Class

    Public Class EventTopicCollection

        Private ReadOnly _topics As New Dictionary(Of String, EventTopic)

        Default Public ReadOnly Property Item(ByVal topic As String) As EventTopic
            Get
                If Not _topics.ContainsKey(topic) Then _topics(topic) = New EventTopic()
                Return _topics(topic)
            End Get
        End Property

        Friend Sub Register(ByVal item As Object)
            For Each method As MethodInfo In item.GetType().GetMethods()
                For Each subscription As EventSubscriptionAttribute In method.GetCustomAttributes(GetType(EventSubscriptionAttribute), True)
                    If method.GetParameters().Length = 2 Then Me(subscription.Topic).Subscribe(item, method)
                Next
            Next
            Dim fire As MethodInfo = GetType(EventTopic).GetMethod("Fire")
            For Each publishedEvent As EventInfo In item.GetType().GetEvents()
                For Each publication As EventPublicationAttribute In publishedEvent.GetCustomAttributes(GetType(EventPublicationAttribute), True)
                    publishedEvent.AddEventHandler(item, [Delegate].CreateDelegate(publishedEvent.EventHandlerType, Me(publication.Topic), fire))
                Next
            Next
        End Sub

        Friend Sub Unregister(ByVal item As Object)
            For Each topic As EventTopic In _topics.Values
                topic.Unsubscribe(item)
            Next
        End Sub

    End Class

End Namespace

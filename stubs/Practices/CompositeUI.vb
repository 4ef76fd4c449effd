' Stand-in for Microsoft's Composite UI Application Block (CompositeUI): work items that hold
' services, items, child work items, workspaces, UI extension sites, state and event topics, and
' that build their items through ObjectBuilder's attributes. Only the members the program calls.
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.ObjectBuilder

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>Marks a constructor parameter or property that the work item fills from its services.</summary>
    <AttributeUsage(AttributeTargets.Parameter Or AttributeTargets.Property)>
    Public NotInheritable Class ServiceDependencyAttribute
        Inherits Attribute
    End Class

    ''' <summary>A module's entry point; the shell builds it through the root work item and calls Load.</summary>
    Public MustInherit Class ModuleInit
        Public Overridable Sub Load()
        End Sub
    End Class

    Public Class WorkItem

        Private _parent As WorkItem
        Private ReadOnly _topics As New EventTopicCollection()
        Private ReadOnly _state As New Dictionary(Of String, Object)

        Public Sub New()
            Services = New ServiceCollection(Me)
            Items = New ManagedObjectCollection(Me)
            WorkItems = New WorkItemCollection(Me)
            Workspaces = New NamedCollection(Of IWorkspace)(Function() If(_parent Is Nothing, Nothing, _parent.Workspaces))
            UIExtensionSites = New NamedCollection(Of ToolStripItemCollection)(Function() If(_parent Is Nothing, Nothing, _parent.UIExtensionSites))
        End Sub

        Public ReadOnly Property Services As ServiceCollection
        Public ReadOnly Property Items As ManagedObjectCollection
        Public ReadOnly Property WorkItems As WorkItemCollection
        Public ReadOnly Property Workspaces As NamedCollection(Of IWorkspace)
        Public ReadOnly Property UIExtensionSites As NamedCollection(Of ToolStripItemCollection)

        ''' <summary>Smart parts are items of the work item.</summary>
        Public ReadOnly Property SmartParts As ManagedObjectCollection
            Get
                Return Items
            End Get
        End Property

        Public ReadOnly Property Parent As WorkItem
            Get
                Return _parent
            End Get
        End Property

        Public ReadOnly Property RootWorkItem As WorkItem
            Get
                Return If(_parent Is Nothing, Me, _parent.RootWorkItem)
            End Get
        End Property

        ''' <summary>Topics are global: every work item shares the root's.</summary>
        Public ReadOnly Property EventTopics As EventTopicCollection
            Get
                Return If(_parent Is Nothing, _topics, _parent.EventTopics)
            End Get
        End Property

        Public Property State(ByVal key As String) As Object
            Get
                Dim value As Object = Nothing
                _state.TryGetValue(key, value)
                Return value
            End Get
            Set(ByVal value As Object)
                _state(key) = value
            End Set
        End Property

        Friend Sub Attach(ByVal parent As WorkItem)
            _parent = parent
            OnBuiltUp()
        End Sub

        Protected Overridable Sub OnBuiltUp()
        End Sub

        ''' <summary>
        ''' Builds an object: the constructor marked InjectionConstructor (else the first) gets its
        ''' parameters from the services, then ServiceDependency properties are filled and CreateNew
        ''' properties get new items of this work item.
        ''' </summary>
        Friend Function Build(ByVal type As Type) As Object
            Dim constructors As ConstructorInfo() = type.GetConstructors()
            Dim constructor As ConstructorInfo = If(constructors.FirstOrDefault(Function(c) c.IsDefined(GetType(InjectionConstructorAttribute), False)), constructors(0))
            Dim instance As Object = constructor.Invoke(constructor.GetParameters().Select(Function(p) Services.Get(p.ParameterType, True)).ToArray())
            For Each prop As PropertyInfo In type.GetProperties()
                If prop.IsDefined(GetType(ServiceDependencyAttribute), True) Then
                    prop.SetValue(instance, Services.Get(prop.PropertyType, True), Nothing)
                ElseIf prop.IsDefined(GetType(CreateNewAttribute), True) Then
                    prop.SetValue(instance, Items.AddNew(prop.PropertyType), Nothing)
                End If
            Next
            Return instance
        End Function

    End Class

    ''' <summary>A work item whose controller is created as its first item.</summary>
    Public Class ControlledWorkItem(Of TController)
        Inherits WorkItem

        Private _controller As TController

        Public ReadOnly Property Controller As TController
            Get
                Return _controller
            End Get
        End Property

        Protected Overrides Sub OnBuiltUp()
            _controller = Items.AddNew(Of TController)()
        End Sub
    End Class

    Public Class ServiceCollection

        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _services As New Dictionary(Of Type, Object)

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

        Public Sub Add(Of TService)(ByVal service As TService)
            _services(GetType(TService)) = service
        End Sub

        Public Function [Get](Of TService)() As TService
            Return CType(Me.Get(GetType(TService), False), TService)
        End Function

        ''' <summary>With ensureExists, a service missing here and in every parent throws.</summary>
        Public Function [Get](Of TService)(ByVal ensureExists As Boolean) As TService
            Return CType(Me.Get(GetType(TService), ensureExists), TService)
        End Function

        Public Function [Get](ByVal serviceType As Type, ByVal ensureExists As Boolean) As Object
            Dim service As Object = Nothing
            If serviceType Is GetType(WorkItem) Then
                service = _workItem
            ElseIf Not _services.TryGetValue(serviceType, service) Then
                If _workItem.Parent IsNot Nothing Then
                    service = _workItem.Parent.Services.Get(serviceType, ensureExists)
                ElseIf ensureExists Then
                    Throw New InvalidOperationException("Service " & serviceType.FullName & " is not registered.")
                End If
            End If
            Return service
        End Function

    End Class

    ''' <summary>Items of a work item: built by it, and joined to the event broker while they stay.</summary>
    Public Class ManagedObjectCollection

        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _items As New List(Of Object)

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

        Public Function AddNew(Of TItem)() As TItem
            Return CType(AddNew(GetType(TItem)), TItem)
        End Function

        Public Function AddNew(ByVal type As Type) As Object
            Dim item As Object = _workItem.Build(type)
            _items.Add(item)
            _workItem.EventTopics.Register(item)
            Return item
        End Function

        Public Sub Remove(ByVal item As Object)
            If _items.Remove(item) Then _workItem.EventTopics.Unregister(item)
        End Sub

    End Class

    ''' <summary>The child work items.</summary>
    Public Class WorkItemCollection
        Inherits List(Of WorkItem)

        Private ReadOnly _parent As WorkItem

        Friend Sub New(ByVal parent As WorkItem)
            _parent = parent
        End Sub

        Public Function AddNew(Of TWorkItem As {WorkItem, New})() As TWorkItem
            Dim child As New TWorkItem()
            child.Attach(_parent)
            Add(child)
            Return child
        End Function

    End Class

    ''' <summary>Named workspaces or UI extension sites; a name not found here is looked up in the parent's.</summary>
    Public Class NamedCollection(Of TItem)

        Private ReadOnly _parent As Func(Of NamedCollection(Of TItem))
        Private ReadOnly _items As New Dictionary(Of String, TItem)

        Friend Sub New(ByVal parent As Func(Of NamedCollection(Of TItem)))
            _parent = parent
        End Sub

        Public Sub Add(ByVal name As String, ByVal item As TItem)
            _items(name) = item
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As TItem
            Get
                Dim found As TItem = Nothing
                If Not _items.TryGetValue(name, found) AndAlso _parent() IsNot Nothing Then found = _parent()(name)
                Return found
            End Get
        End Property

    End Class

    Public Interface IWorkspace
        Sub Show(ByVal smartPart As Object)
        Sub Close(ByVal smartPart As Object)
    End Interface

    ''' <summary>A panel that shows its smart parts stacked, the last shown on top.</summary>
    Public Class DeckWorkspace
        Inherits Panel
        Implements IWorkspace

        Public Overloads Sub Show(ByVal smartPart As Object) Implements IWorkspace.Show
            Dim view As Control = CType(smartPart, Control)
            view.Dock = DockStyle.Fill
            Controls.Add(view)
            view.BringToFront()
            view.Show()
        End Sub

        Public Sub Close(ByVal smartPart As Object) Implements IWorkspace.Close
            Controls.Remove(CType(smartPart, Control))
        End Sub

    End Class

End Namespace

Namespace Microsoft.Practices.CompositeUI.SmartParts

    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class SmartPartAttribute
        Inherits Attribute
    End Class

End Namespace

Namespace Microsoft.Practices.ObjectBuilder

    <AttributeUsage(AttributeTargets.Constructor)>
    Public NotInheritable Class InjectionConstructorAttribute
        Inherits Attribute
    End Class

    ''' <summary>Marks a property that gets a new object built by the work item.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class CreateNewAttribute
        Inherits Attribute
    End Class

End Namespace

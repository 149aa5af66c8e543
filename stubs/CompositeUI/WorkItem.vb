' Stand-in for Microsoft.Practices.CompositeUI.WorkItem and its collections (outside code not served by any registry): only the members this program calls.
Option Strict On
Imports Microsoft.Practices.CompositeUI.Commands
Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>A container of items, services, smart parts and workspaces; children share the root's broker, commands and sites.</summary>
    Public Class WorkItem
        Private _parent As WorkItem
        Private _items As ManagedObjectCollection
        Private _services As ServiceCollection
        Private _smartParts As SmartPartCollection
        Private _workspaces As WorkspaceCollection
        ' Used only while this work item is the root.
        Private _commands As CommandCollection
        Private _sites As UIExtensionSiteCollection
        Private _broker As EventBroker.EventBrokerHub
        ' Undo actions of what the builder wired for each item of this work item.
        Friend ReadOnly Wirings As New Dictionary(Of Object, List(Of Action))(New ReferenceComparer())

        Public Sub New()
            _items = New ManagedObjectCollection(Me)
            _services = New ServiceCollection(Me)
            _smartParts = New SmartPartCollection(Me)
            _workspaces = New WorkspaceCollection(Me)
        End Sub

        Public Property ID As String

        Public ReadOnly Property Parent As WorkItem
            Get
                Return _parent
            End Get
        End Property

        Friend Sub SetParent(parent As WorkItem)
            _parent = parent
        End Sub

        Public ReadOnly Property RootWorkItem As WorkItem
            Get
                Dim w As WorkItem = Me
                While w._parent IsNot Nothing
                    w = w._parent
                End While
                Return w
            End Get
        End Property

        Public ReadOnly Property Items As ManagedObjectCollection
            Get
                Return _items
            End Get
        End Property

        Public ReadOnly Property Services As ServiceCollection
            Get
                Return _services
            End Get
        End Property

        Public ReadOnly Property SmartParts As SmartPartCollection
            Get
                Return _smartParts
            End Get
        End Property

        Public ReadOnly Property Workspaces As WorkspaceCollection
            Get
                Return _workspaces
            End Get
        End Property

        ''' <summary>The commands of the whole tree (kept by the root).</summary>
        Public ReadOnly Property Commands As CommandCollection
            Get
                Dim root = RootWorkItem
                If root._commands Is Nothing Then root._commands = New CommandCollection()
                Return root._commands
            End Get
        End Property

        ''' <summary>The UI extension sites of the whole tree (kept by the root).</summary>
        Public ReadOnly Property UIExtensionSites As UIExtensionSiteCollection
            Get
                Dim root = RootWorkItem
                If root._sites Is Nothing Then root._sites = New UIExtensionSiteCollection()
                Return root._sites
            End Get
        End Property

        Friend ReadOnly Property Broker As EventBroker.EventBrokerHub
            Get
                Dim root = RootWorkItem
                If root._broker Is Nothing Then root._broker = New EventBroker.EventBrokerHub()
                Return root._broker
            End Get
        End Property

        ''' <summary>Called once the work item has been built and added to its parent (or made root).</summary>
        Public Overridable Sub OnBuiltUp(id As String)
            Me.ID = id
        End Sub

        Friend Sub AddWiring(item As Object, undo As Action)
            Dim list As List(Of Action) = Nothing
            If Not Wirings.TryGetValue(item, list) Then
                list = New List(Of Action)()
                Wirings(item) = list
            End If
            list.Add(undo)
        End Sub

        Friend Sub TearDown(item As Object)
            Dim list As List(Of Action) = Nothing
            If Wirings.TryGetValue(item, list) Then
                Wirings.Remove(item)
                For Each undo In list
                    undo()
                Next
            End If
        End Sub
    End Class

    Friend Class ReferenceComparer
        Implements IEqualityComparer(Of Object)

        Public Overloads Function Equals(x As Object, y As Object) As Boolean Implements IEqualityComparer(Of Object).Equals
            Return ReferenceEquals(x, y)
        End Function

        Public Overloads Function GetHashCode(obj As Object) As Integer Implements IEqualityComparer(Of Object).GetHashCode
            Return System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(obj)
        End Function
    End Class

    ''' <summary>The items of a work item, by id. Items added are built up (injection, events, commands, workspaces).</summary>
    Public Class ManagedObjectCollection
        Implements IEnumerable(Of KeyValuePair(Of String, Object))

        Private ReadOnly _owner As WorkItem
        Private ReadOnly _items As New Dictionary(Of String, Object)()
        Private _lastRead As String

        Friend Sub New(owner As WorkItem)
            _owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(id As String) As Object
            Get
                Return [Get](id)
            End Get
        End Property

        Public Function [Get](id As String) As Object
            Dim value As Object = Nothing
            If id IsNot Nothing Then _items.TryGetValue(id, value)
            _lastRead = id
            Return value
        End Function

        Public Function [Get](Of T)(id As String) As T
            Return DirectCast([Get](id), T)
        End Function

        Public Function Contains(id As String) As Boolean
            Return id IsNot Nothing AndAlso _items.ContainsKey(id)
        End Function

        Public Function Contains(item As Object) As Boolean
            Return FindId(item) IsNot Nothing
        End Function

        Private Function FindId(item As Object) As String
            ' A boxed value reaches here as a copy of the box (Items.Remove(Items("Connected"))): it is
            ' found by value, under the id it was last read by when several ids hold that value.
            Dim byValue As Boolean = item IsNot Nothing AndAlso item.GetType().IsValueType
            If byValue AndAlso _lastRead IsNot Nothing AndAlso _items.ContainsKey(_lastRead) AndAlso item.Equals(_items(_lastRead)) Then Return _lastRead
            For Each pair In _items
                If ReferenceEquals(pair.Value, item) OrElse (byValue AndAlso item.Equals(pair.Value)) Then Return pair.Key
            Next
            Return Nothing
        End Function

        ''' <summary>Adds an existing object under a new id and builds it up.</summary>
        Public Function Add(item As Object) As Object
            Return Add(item, Nothing)
        End Function

        ''' <summary>Adds an existing object under the given id and builds it up.</summary>
        Public Function Add(item As Object, id As String) As Object
            If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))
            id = Store(item, id)
            Builder.BuildUp(item, _owner, id)
            Return item
        End Function

        Public Function AddNew(Of T)() As T
            Return DirectCast(AddNew(GetType(T), Nothing), T)
        End Function

        Public Function AddNew(Of T)(id As String) As T
            Return DirectCast(AddNew(GetType(T), id), T)
        End Function

        ''' <summary>Creates an object of the type through the builder, adds it under the id and builds it up.</summary>
        Public Function AddNew(type As Type, id As String) As Object
            If id IsNot Nothing AndAlso _items.ContainsKey(id) Then Throw New ArgumentException("An item with id '" & id & "' already exists.", NameOf(id))
            Dim item = Builder.Create(type, _owner)
            id = Store(item, id)
            Builder.BuildUp(item, _owner, id)
            Return item
        End Function

        Private Function Store(item As Object, id As String) As String
            If id Is Nothing Then id = Guid.NewGuid().ToString()
            If _items.ContainsKey(id) Then Throw New ArgumentException("An item with id '" & id & "' already exists.", NameOf(id))
            Dim wi = TryCast(item, WorkItem)
            If wi IsNot Nothing AndAlso wi IsNot _owner Then wi.SetParent(_owner)
            _items.Add(id, item)
            Return id
        End Function

        ''' <summary>Removes the object and unwires its publications, subscriptions and command handlers.</summary>
        Public Sub Remove(item As Object)
            Dim id = FindId(item)
            If id Is Nothing Then Return
            _items.Remove(id)
            _owner.TearDown(item)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of KeyValuePair(Of String, Object)) Implements IEnumerable(Of KeyValuePair(Of String, Object)).GetEnumerator
            Return _items.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>The services of a work item, by type; Get looks up the parent chain.</summary>
    Public Class ServiceCollection
        Private ReadOnly _owner As WorkItem
        Private ReadOnly _services As New Dictionary(Of Type, Object)()

        Friend Sub New(owner As WorkItem)
            _owner = owner
        End Sub

        Public Sub Add(Of TService)(serviceInstance As TService)
            Add(GetType(TService), serviceInstance)
        End Sub

        Public Sub Add(serviceType As Type, serviceInstance As Object)
            If serviceInstance Is Nothing Then Throw New ArgumentNullException(NameOf(serviceInstance))
            If _services.ContainsKey(serviceType) Then Throw New ArgumentException("A service of type " & serviceType.FullName & " is already registered.")
            _services.Add(serviceType, serviceInstance)
            Builder.BuildUp(serviceInstance, _owner, Nothing)
        End Sub

        Public Function AddNew(Of TService)() As TService
            Return AddNew(Of TService, TService)()
        End Function

        ''' <summary>Builds a TService and registers it as TRegisterAs.</summary>
        Public Function AddNew(Of TService, TRegisterAs)() As TService
            Dim serviceType = GetType(TRegisterAs)
            If _services.ContainsKey(serviceType) Then Throw New ArgumentException("A service of type " & serviceType.FullName & " is already registered.")
            Dim instance = Builder.Create(GetType(TService), _owner)
            _services.Add(serviceType, instance)
            Builder.BuildUp(instance, _owner, Nothing)
            Return DirectCast(instance, TService)
        End Function

        Public Function [Get](Of TService)() As TService
            Return DirectCast([Get](GetType(TService)), TService)
        End Function

        ''' <summary>The service registered as this type here or in a parent; Nothing when none is.</summary>
        Public Function [Get](serviceType As Type) As Object
            Dim w = _owner
            While w IsNot Nothing
                Dim value As Object = Nothing
                If w.Services._services.TryGetValue(serviceType, value) Then Return value
                w = w.Parent
            End While
            Return Nothing
        End Function

        Public Function Contains(serviceType As Type) As Boolean
            Return [Get](serviceType) IsNot Nothing
        End Function

        Public Sub Remove(serviceType As Type)
            _services.Remove(serviceType)
        End Sub
    End Class

    ''' <summary>The smart parts (views) of a work item; they are stored in its Items.</summary>
    Public Class SmartPartCollection
        Private ReadOnly _owner As WorkItem

        Friend Sub New(owner As WorkItem)
            _owner = owner
        End Sub

        Public Function AddNew(Of T)() As T
            Return _owner.Items.AddNew(Of T)()
        End Function

        Public Function AddNew(Of T)(id As String) As T
            Return _owner.Items.AddNew(Of T)(id)
        End Function

        Public Function Add(smartPart As Object, id As String) As Object
            Return _owner.Items.Add(smartPart, id)
        End Function

        Public Function Contains(id As String) As Boolean
            Return IsSmartPart(_owner.Items.Get(id))
        End Function

        Public Function [Get](id As String) As Object
            Dim item = _owner.Items.Get(id)
            Return If(IsSmartPart(item), item, Nothing)
        End Function

        Public Function [Get](Of T)(id As String) As T
            Return DirectCast([Get](id), T)
        End Function

        Private Shared Function IsSmartPart(item As Object) As Boolean
            Return item IsNot Nothing AndAlso (TypeOf item Is Control OrElse Attribute.IsDefined(item.GetType(), GetType(SmartPartAttribute), True))
        End Function
    End Class

    ''' <summary>The workspaces of a work item, by name. The indexer also looks in the parents.</summary>
    Public Class WorkspaceCollection
        Implements IEnumerable(Of KeyValuePair(Of String, IWorkspace))

        Private ReadOnly _owner As WorkItem
        Private ReadOnly _workspaces As New Dictionary(Of String, IWorkspace)()

        Friend Sub New(owner As WorkItem)
            _owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _workspaces.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As IWorkspace
            Get
                Return [Get](name)
            End Get
        End Property

        Public Function [Get](name As String) As IWorkspace
            Dim w = _owner
            While w IsNot Nothing
                Dim ws As IWorkspace = Nothing
                If name IsNot Nothing AndAlso w.Workspaces._workspaces.TryGetValue(name, ws) Then Return ws
                w = w.Parent
            End While
            Return Nothing
        End Function

        ''' <summary>Registers the workspace under the name (replacing one of the same name).</summary>
        Public Sub Add(workspace As IWorkspace, name As String)
            If workspace Is Nothing Then Throw New ArgumentNullException(NameOf(workspace))
            If String.IsNullOrEmpty(name) Then name = Guid.NewGuid().ToString()
            _workspaces(name) = workspace
        End Sub

        Public Function Contains(name As String) As Boolean
            Return name IsNot Nothing AndAlso _workspaces.ContainsKey(name)
        End Function

        Public Sub Remove(name As String)
            _workspaces.Remove(name)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of KeyValuePair(Of String, IWorkspace)) Implements IEnumerable(Of KeyValuePair(Of String, IWorkspace)).GetEnumerator
            Return _workspaces.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>Marks a constructor parameter or property to receive a service (or the containing work item when WorkItem-typed).</summary>
    <AttributeUsage(AttributeTargets.Property Or AttributeTargets.Parameter)>
    Public NotInheritable Class ServiceDependencyAttribute
        Inherits Attribute
    End Class

End Namespace

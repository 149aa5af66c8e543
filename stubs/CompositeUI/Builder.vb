' Stand-in for Microsoft.Practices.ObjectBuilder and CAB's build strategies (outside code not served by any registry): only the members this program calls.
Option Strict On
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports Microsoft.Practices.CompositeUI.Commands
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder

Namespace Microsoft.Practices.ObjectBuilder

    ''' <summary>Marks the constructor the builder uses.</summary>
    <AttributeUsage(AttributeTargets.Constructor)>
    Public NotInheritable Class InjectionConstructorAttribute
        Inherits Attribute
    End Class

    ''' <summary>Marks a property (or parameter) that receives a newly built object, also added to the work item's Items.</summary>
    <AttributeUsage(AttributeTargets.Property Or AttributeTargets.Parameter)>
    Public NotInheritable Class CreateNewAttribute
        Inherits Attribute
    End Class

End Namespace

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>Creates objects and wires them to a work item from their attributes.</summary>
    Friend NotInheritable Class Builder
        Private Const AllInstance As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly

        Private Sub New()
        End Sub

        ''' <summary>Runs the [InjectionConstructor] (else the parameterless or only public one) with its dependencies.</summary>
        Public Shared Function Create(type As Type, workItem As WorkItem) As Object
            If type.IsAbstract OrElse type.IsInterface Then Throw New ArgumentException("Cannot create an instance of " & type.FullName & ".")
            Dim ctors = type.GetConstructors(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            Dim ctor = ctors.FirstOrDefault(Function(c) c.IsDefined(GetType(InjectionConstructorAttribute), False))
            If ctor Is Nothing Then
                ctor = ctors.FirstOrDefault(Function(c) c.IsPublic AndAlso c.GetParameters().Length = 0)
            End If
            If ctor Is Nothing Then
                Dim publics = ctors.Where(Function(c) c.IsPublic).ToArray()
                If publics.Length = 1 Then ctor = publics(0)
            End If
            If ctor Is Nothing Then
                If type.IsValueType Then Return Activator.CreateInstance(type)
                Throw New MissingMethodException("No constructor to build " & type.FullName & ".")
            End If
            Dim args = ctor.GetParameters().Select(Function(p) Resolve(p.ParameterType, p.IsDefined(GetType(CreateNewAttribute), False), workItem)).ToArray()
            Try
                Return ctor.Invoke(args)
            Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                Throw
            End Try
        End Function

        Private Shared Function Resolve(type As Type, createNew As Boolean, workItem As WorkItem) As Object
            If createNew Then Return workItem.Items.AddNew(type, Nothing)
            If GetType(WorkItem).IsAssignableFrom(type) AndAlso type.IsInstanceOfType(workItem) Then Return workItem
            Return workItem.Services.Get(type)
        End Function

        ''' <summary>
        ''' Injects [ServiceDependency] properties, wires [EventPublication] events, [EventSubscription] and
        ''' [CommandHandler] methods, registers the IWorkspace controls inside a Control, then sets the
        ''' [CreateNew] properties; a WorkItem item gets OnBuiltUp(id) last.
        ''' </summary>
        Public Shared Sub BuildUp(item As Object, workItem As WorkItem, id As String)
            Dim createNew As New List(Of PropertyInfo)()
            Dim seenProps As New HashSet(Of String)()
            Dim seenMethods As New HashSet(Of Tuple(Of Type, Integer))()
            Dim t = item.GetType()
            While t IsNot Nothing AndAlso t IsNot GetType(Object) AndAlso Not IsFrameworkType(t)
                For Each p In t.GetProperties(AllInstance)
                    If Not seenProps.Add(p.Name) OrElse p.GetIndexParameters().Length > 0 Then Continue For
                    If Attribute.IsDefined(p, GetType(ServiceDependencyAttribute), True) Then
                        SetProperty(p, item, Resolve(p.PropertyType, False, workItem))
                    ElseIf Attribute.IsDefined(p, GetType(CreateNewAttribute), True) Then
                        createNew.Add(p)
                    End If
                Next
                For Each ev In t.GetEvents(AllInstance)
                    For Each pub As EventPublicationAttribute In ev.GetCustomAttributes(GetType(EventPublicationAttribute), False)
                        workItem.Broker.AddPublication(item, ev, pub, workItem)
                    Next
                Next
                For Each m In t.GetMethods(AllInstance)
                    Dim baseDef = m.GetBaseDefinition()
                    If Not seenMethods.Add(Tuple.Create(baseDef.DeclaringType, baseDef.MetadataToken)) Then Continue For
                    For Each subAttr As EventSubscriptionAttribute In Attribute.GetCustomAttributes(m, GetType(EventSubscriptionAttribute), True)
                        workItem.Broker.AddSubscription(item, m, subAttr, workItem)
                    Next
                    For Each cmdAttr As CommandHandlerAttribute In Attribute.GetCustomAttributes(m, GetType(CommandHandlerAttribute), True)
                        Dim command = workItem.Commands(cmdAttr.CommandName)
                        Dim handler = MakeCommandHandler(item, m)
                        command.AddHandler(handler)
                        workItem.AddWiring(item, Sub() command.RemoveHandler(handler))
                    Next
                Next
                t = t.BaseType
            End While

            Dim control = TryCast(item, Control)
            If control IsNot Nothing Then RegisterWorkspaces(control, workItem)

            For Each p In createNew
                SetProperty(p, item, workItem.Items.AddNew(p.PropertyType, Nothing))
            Next

            Dim child = TryCast(item, WorkItem)
            If child IsNot Nothing AndAlso child IsNot workItem Then child.OnBuiltUp(id)
        End Sub

        ' Members of System.Windows.Forms and the like carry none of these attributes; skipping them keeps building fast.
        Private Shared Function IsFrameworkType(t As Type) As Boolean
            Dim asm = t.Assembly
            Return asm Is GetType(Object).Assembly OrElse asm Is GetType(Control).Assembly OrElse asm Is GetType(System.ComponentModel.Component).Assembly
        End Function

        Private Shared Sub SetProperty(p As PropertyInfo, item As Object, value As Object)
            Dim setter = p.GetSetMethod(True)
            If setter Is Nothing Then Throw New InvalidOperationException("Property " & p.DeclaringType.Name & "." & p.Name & " has no setter.")
            Invoke(setter, item, {value})
        End Sub

        Private Shared Function MakeCommandHandler(target As Object, m As MethodInfo) As EventHandler
            Return Sub(sender, e) Invoke(m, target, {sender, e})
        End Function

        ''' <summary>Invokes through reflection and rethrows the method's own exception.</summary>
        Friend Shared Function Invoke(m As MethodBase, target As Object, args As Object()) As Object
            Try
                Return m.Invoke(target, args)
            Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                Throw
            End Try
        End Function

        Private Shared Sub RegisterWorkspaces(control As Control, workItem As WorkItem)
            Dim ws = TryCast(control, IWorkspace)
            If ws IsNot Nothing Then workItem.Workspaces.Add(ws, control.Name)
            For Each child As Control In control.Controls
                RegisterWorkspaces(child, workItem)
            Next
        End Sub
    End Class

    ''' <summary>Turns any (sender, e) event into a call of one action, whatever the handler's delegate type.</summary>
    Friend NotInheritable Class EventRelay(Of TArgs)
        Private ReadOnly _action As Action(Of Object, Object)

        Public Sub New(action As Action(Of Object, Object))
            _action = action
        End Sub

        Public Sub Handle(sender As Object, e As TArgs)
            _action(sender, e)
        End Sub
    End Class

    Friend Module EventHandlers
        ''' <summary>A delegate of the event handler type (Sub(sender, e)) that calls the action.</summary>
        Public Function CreateHandler(handlerType As Type, action As Action(Of Object, Object)) As [Delegate]
            Dim parameters = handlerType.GetMethod("Invoke").GetParameters()
            If parameters.Length <> 2 Then Throw New ArgumentException("Only (sender, e) events are supported: " & handlerType.FullName)
            Dim relayType = GetType(EventRelay(Of )).MakeGenericType(parameters(1).ParameterType)
            Dim relay = Activator.CreateInstance(relayType, action)
            Return [Delegate].CreateDelegate(handlerType, relay, "Handle")
        End Function

        Public Sub AddEventHandler(target As Object, ev As EventInfo, handler As [Delegate])
            Builder.Invoke(ev.GetAddMethod(True), target, {handler})
        End Sub

        Public Sub RemoveEventHandler(target As Object, ev As EventInfo, handler As [Delegate])
            Builder.Invoke(ev.GetRemoveMethod(True), target, {handler})
        End Sub
    End Module

End Namespace

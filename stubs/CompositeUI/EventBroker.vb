' Stand-in for Microsoft.Practices.CompositeUI.EventBroker (outside code not served by any registry): only the members this program calls.
Option Strict On
Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Threading

Namespace Microsoft.Practices.CompositeUI.EventBroker

    ''' <summary>Which subscribers a publication reaches.</summary>
    Public Enum PublicationScope
        ''' <summary>Every work item of the tree.</summary>
        [Global]
        ''' <summary>Only the publisher's work item.</summary>
        WorkItem
        ''' <summary>The publisher's work item and its descendants.</summary>
        Descendants
    End Enum

    ''' <summary>Where a subscriber runs.</summary>
    Public Enum ThreadOption
        ''' <summary>Synchronously on the publisher's thread.</summary>
        Publisher
        ''' <summary>On a thread-pool thread; the publisher does not wait.</summary>
        Background
        ''' <summary>Synchronously on the UI thread the subscriber was wired on.</summary>
        UserInterface
    End Enum

    ''' <summary>Publishes the event on the topic.</summary>
    <AttributeUsage(AttributeTargets.Event, AllowMultiple:=True)>
    Public NotInheritable Class EventPublicationAttribute
        Inherits Attribute

        Public Sub New(topic As String)
            Me.New(topic, PublicationScope.Global)
        End Sub

        Public Sub New(topic As String, scope As PublicationScope)
            Me.Topic = topic
            Me.Scope = scope
        End Sub

        Public ReadOnly Property Topic As String
        Public ReadOnly Property Scope As PublicationScope
    End Class

    ''' <summary>Subscribes the method, Sub(sender As Object, e As SomeEventArgs), to the topic.</summary>
    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public NotInheritable Class EventSubscriptionAttribute
        Inherits Attribute

        Public Sub New(topic As String)
            Me.New(topic, ThreadOption.Publisher)
        End Sub

        Public Sub New(topic As String, thread As ThreadOption)
            Me.Topic = topic
            Me.Thread = thread
        End Sub

        Public ReadOnly Property Topic As String
        Public ReadOnly Property Thread As ThreadOption
    End Class

    ''' <summary>Thrown to the publisher when subscribers of a topic failed; the other subscribers still ran.</summary>
    <Serializable>
    Public Class EventTopicException
        Inherits Exception

        Private ReadOnly _topic As String
        Private ReadOnly _exceptions As ReadOnlyCollection(Of Exception)

        Public Sub New(topic As String, exceptions As IList(Of Exception))
            MyBase.New("One or more subscribers of the topic '" & topic & "' threw an exception: " & String.Join("; ", exceptions.Select(Function(x) x.Message)), If(exceptions.Count > 0, exceptions(0), Nothing))
            _topic = topic
            _exceptions = New ReadOnlyCollection(Of Exception)(exceptions.ToList())
        End Sub

        Public ReadOnly Property Topic As String
            Get
                Return _topic
            End Get
        End Property

        Public ReadOnly Property Exceptions As ReadOnlyCollection(Of Exception)
            Get
                Return _exceptions
            End Get
        End Property
    End Class

    ''' <summary>The topics of one work item tree (kept by the root work item).</summary>
    Friend NotInheritable Class EventBrokerHub
        Private ReadOnly _subscribers As New Dictionary(Of String, List(Of Subscriber))()
        Private ReadOnly _lock As New Object()

        Private NotInheritable Class Subscriber
            ''' <summary>
            ''' The subscriber is held by a strong reference for as long as its entry stays in the
            ''' topic's list, so it stays alive while it is subscribed; CAB's event broker holds
            ''' subscribers through weak references instead.
            ''' </summary>
            Public Target As Object
            Public Method As MethodInfo
            Public Where As ThreadOption
            Public WorkItem As WorkItem
            Public Context As SynchronizationContext
            Public ThreadId As Integer
        End Class

        Public Sub AddPublication(publisher As Object, ev As EventInfo, attr As EventPublicationAttribute, workItem As WorkItem)
            Dim handler = EventHandlers.CreateHandler(ev.EventHandlerType, Sub(sender, e) Fire(attr.Topic, attr.Scope, workItem, sender, e))
            EventHandlers.AddEventHandler(publisher, ev, handler)
            workItem.AddWiring(publisher, Sub() EventHandlers.RemoveEventHandler(publisher, ev, handler))
        End Sub

        Public Sub AddSubscription(target As Object, method As MethodInfo, attr As EventSubscriptionAttribute, workItem As WorkItem)
            Dim s As New Subscriber With {.Target = target, .Method = method, .Where = attr.Thread, .WorkItem = workItem,
                .Context = SynchronizationContext.Current, .ThreadId = Thread.CurrentThread.ManagedThreadId}
            SyncLock _lock
                Dim list As List(Of Subscriber) = Nothing
                If Not _subscribers.TryGetValue(attr.Topic, list) Then
                    list = New List(Of Subscriber)()
                    _subscribers.Add(attr.Topic, list)
                End If
                list.Add(s)
            End SyncLock
            workItem.AddWiring(target, Sub()
                                           SyncLock _lock
                                               _subscribers(attr.Topic).Remove(s)
                                           End SyncLock
                                       End Sub)
        End Sub

        ''' <summary>Calls the topic's subscribers in order; their exceptions are gathered into one EventTopicException.</summary>
        Public Sub Fire(topic As String, scope As PublicationScope, publisherWorkItem As WorkItem, sender As Object, e As Object)
            Dim targets As Subscriber()
            SyncLock _lock
                Dim list As List(Of Subscriber) = Nothing
                If Not _subscribers.TryGetValue(topic, list) Then Return
                targets = list.Where(Function(s) InScope(s.WorkItem, scope, publisherWorkItem)).ToArray()
            End SyncLock
            Dim errors As New List(Of Exception)()
            Dim args = New Object() {sender, e}
            For Each s In targets
                Select Case s.Where
                    Case ThreadOption.Background
                        ThreadPool.QueueUserWorkItem(Sub(state)
                                                         Try
                                                             Builder.Invoke(s.Method, s.Target, args)
                                                         Catch ex As Exception
                                                             Trace.WriteLine("Background subscriber of '" & topic & "' failed: " & ex.ToString())
                                                         End Try
                                                     End Sub)
                    Case ThreadOption.UserInterface
                        If s.Context IsNot Nothing AndAlso s.ThreadId <> Thread.CurrentThread.ManagedThreadId Then
                            Dim failure As Exception = Nothing
                            s.Context.Send(Sub(state)
                                               Try
                                                   Builder.Invoke(s.Method, s.Target, args)
                                               Catch ex As Exception
                                                   failure = ex
                                               End Try
                                           End Sub, Nothing)
                            If failure IsNot Nothing Then errors.Add(failure)
                        Else
                            InvokeSubscriber(s, args, errors)
                        End If
                    Case Else
                        InvokeSubscriber(s, args, errors)
                End Select
            Next
            If errors.Count > 0 Then Throw New EventTopicException(topic, errors)
        End Sub

        Private Shared Sub InvokeSubscriber(s As Subscriber, args As Object(), errors As List(Of Exception))
            Try
                Builder.Invoke(s.Method, s.Target, args)
            Catch ex As Exception
                errors.Add(ex)
            End Try
        End Sub

        Private Shared Function InScope(subscriberWorkItem As WorkItem, scope As PublicationScope, publisherWorkItem As WorkItem) As Boolean
            Select Case scope
                Case PublicationScope.WorkItem
                    Return subscriberWorkItem Is publisherWorkItem
                Case PublicationScope.Descendants
                    Dim w = subscriberWorkItem
                    While w IsNot Nothing
                        If w Is publisherWorkItem Then Return True
                        w = w.Parent
                    End While
                    Return False
                Case Else
                    Return True
            End Select
        End Function
    End Class

End Namespace

' Stand-in for Microsoft.Practices.CompositeUI.Commands (outside code not served by any registry): only the members this program calls.
Option Strict On
Imports System.Reflection

Namespace Microsoft.Practices.CompositeUI.Commands

    Public Enum CommandStatus
        ''' <summary>Invokers are shown and enabled; the handlers run.</summary>
        Enabled
        ''' <summary>Invokers are shown but disabled; the handlers do not run.</summary>
        Disabled
        ''' <summary>Invokers are hidden; the handlers do not run.</summary>
        Unavailable
    End Enum

    ''' <summary>Marks Sub(sender As Object, e As EventArgs) as a handler of the named command.</summary>
    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public NotInheritable Class CommandHandlerAttribute
        Inherits Attribute

        Public Sub New(commandName As String)
            Me.CommandName = commandName
        End Sub

        Public ReadOnly Property CommandName As String
    End Class

    ''' <summary>A named command: its handlers run when Execute is called or an invoker's event fires.</summary>
    Public Class Command
        Private ReadOnly _handlers As New List(Of EventHandler)()
        Private ReadOnly _invokers As New List(Of Tuple(Of Object, EventInfo, [Delegate]))()
        Private _status As CommandStatus = CommandStatus.Enabled

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String

        ''' <summary>Setting it enables, disables or hides every invoker.</summary>
        Public Property Status As CommandStatus
            Get
                Return _status
            End Get
            Set(value As CommandStatus)
                _status = value
                For Each inv In _invokers
                    ApplyStatus(inv.Item1)
                Next
            End Set
        End Property

        Public Sub [AddHandler](handler As EventHandler)
            _handlers.Add(handler)
        End Sub

        Public Sub [RemoveHandler](handler As EventHandler)
            _handlers.Remove(handler)
        End Sub

        ''' <summary>Runs the handlers in order when the command is enabled.</summary>
        Public Sub Execute()
            If _status <> CommandStatus.Enabled Then Return
            For Each h In _handlers.ToArray()
                h(Me, EventArgs.Empty)
            Next
        End Sub

        ''' <summary>Executes the command when the invoker's event (e.g. a ToolStripItem's "Click") fires.</summary>
        Public Sub AddInvoker(invoker As Object, eventName As String)
            Dim ev = invoker.GetType().GetEvent(eventName)
            If ev Is Nothing Then Throw New ArgumentException(invoker.GetType().Name & " has no event " & eventName & ".", NameOf(eventName))
            Dim handler = EventHandlers.CreateHandler(ev.EventHandlerType, Sub(sender, e) Execute())
            ev.AddEventHandler(invoker, handler)
            _invokers.Add(Tuple.Create(invoker, ev, handler))
            ApplyStatus(invoker)
        End Sub

        Private Sub ApplyStatus(invoker As Object)
            Dim enabled = _status = CommandStatus.Enabled
            Dim shown = _status <> CommandStatus.Unavailable
            If TypeOf invoker Is ToolStripItem Then
                Dim item = DirectCast(invoker, ToolStripItem)
                item.Enabled = enabled
                item.Available = shown
            ElseIf TypeOf invoker Is Control Then
                Dim c = DirectCast(invoker, Control)
                c.Enabled = enabled
                c.Visible = shown
            End If
        End Sub
    End Class

    ''' <summary>The commands of a work item tree, created on first access by name.</summary>
    Public Class CommandCollection
        Implements IEnumerable(Of Command)

        Private ReadOnly _commands As New Dictionary(Of String, Command)()

        Default Public ReadOnly Property Item(name As String) As Command
            Get
                Dim c As Command = Nothing
                If Not _commands.TryGetValue(name, c) Then
                    c = New Command(name)
                    _commands.Add(name, c)
                End If
                Return c
            End Get
        End Property

        Public Function Contains(name As String) As Boolean
            Return _commands.ContainsKey(name)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Command) Implements IEnumerable(Of Command).GetEnumerator
            Return _commands.Values.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace

' Stand-in for Microsoft.Practices.CompositeUI.SmartParts and the WinForms workspaces (outside code not served by any registry): only the members this program calls.
Option Strict On
Imports System.Collections.ObjectModel
Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace Microsoft.Practices.CompositeUI.SmartParts

    ''' <summary>Marks a class as a view (smart part).</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class SmartPartAttribute
        Inherits Attribute
    End Class

    ''' <summary>How a workspace should show a smart part.</summary>
    Public Interface ISmartPartInfo
        Property Title As String
        Property Description As String
    End Interface

    Public Class SmartPartInfo
        Implements ISmartPartInfo

        Public Sub New()
        End Sub

        Public Sub New(title As String, description As String)
            Me.Title = title
            Me.Description = description
        End Sub

        Public Property Title As String Implements ISmartPartInfo.Title
        Public Property Description As String Implements ISmartPartInfo.Description
    End Class

    ''' <summary>A place that shows smart parts (views).</summary>
    Public Interface IWorkspace
        ''' <summary>The smart parts shown (or hidden) in this workspace.</summary>
        ReadOnly Property SmartParts As ReadOnlyCollection(Of Object)
        ''' <summary>The smart part shown or activated last; Nothing when none.</summary>
        ReadOnly Property ActiveSmartPart As Object
        ''' <summary>
        ''' Unlike the CompositeUI library's IWorkspace, which also has SmartPartActivated and
        ''' SmartPartClosing events (the latter can cancel a close), this stub declares no events,
        ''' so none of the workspaces here reports an activation or lets a listener veto Close.
        ''' </summary>
        Sub Show(smartPart As Object)
        Sub Show(smartPart As Object, smartPartInfo As ISmartPartInfo)
        Sub Activate(smartPart As Object)
        Sub Hide(smartPart As Object)
        ''' <summary>Takes the smart part out of the workspace (the part itself is not disposed).</summary>
        Sub Close(smartPart As Object)
    End Interface

End Namespace

Namespace Microsoft.Practices.CompositeUI.WinForms

    ''' <summary>
    ''' The CompositeUI library's TabSmartPartInfo also carries ActivateTab, which can leave a newly
    ''' shown tab unselected; this stub adds nothing to SmartPartInfo, and TabWorkspace here always
    ''' selects the tab it shows.
    ''' </summary>
    Public Class TabSmartPartInfo
        Inherits SmartPartInfo
    End Class

    Public Class WindowSmartPartInfo
        Inherits SmartPartInfo

        ''' <summary>Shown with ShowDialog (Show blocks until the window closes).</summary>
        Public Property Modal As Boolean
        ''' <summary>Window size; 0 keeps the part's own size.</summary>
        Public Property Width As Integer
        Public Property Height As Integer
        ''' <summary>Window position; Nothing centres it on its owner.</summary>
        Public Property Location As Point?
        Public Property ControlBox As Boolean = True
        Public Property MaximizeBox As Boolean = True
        Public Property MinimizeBox As Boolean = True
    End Class

    Friend Module SmartPartHosting
        Public Function AsControl(smartPart As Object) As Control
            Dim c = TryCast(smartPart, Control)
            If c Is Nothing Then Throw New ArgumentException("A smart part shown in this workspace must be a Control.", NameOf(smartPart))
            Return c
        End Function

        ''' <summary>Fits a part into a container; a Form part becomes a borderless child.</summary>
        Public Sub Embed(c As Control)
            Dim f = TryCast(c, Form)
            If f IsNot Nothing Then
                f.TopLevel = False
                f.FormBorderStyle = FormBorderStyle.None
            End If
            c.Dock = DockStyle.Fill
        End Sub
    End Module

    ''' <summary>Shows smart parts stacked, docked Fill; the last shown is on top.</summary>
    Public Class DeckWorkspace
        Inherits Control
        Implements IWorkspace

        Private ReadOnly _parts As New List(Of Object)()
        Private _active As Object

        Public ReadOnly Property SmartParts As ReadOnlyCollection(Of Object) Implements IWorkspace.SmartParts
            Get
                Return _parts.AsReadOnly()
            End Get
        End Property

        Public ReadOnly Property ActiveSmartPart As Object Implements IWorkspace.ActiveSmartPart
            Get
                Return _active
            End Get
        End Property

        Public Overloads Sub Show(smartPart As Object) Implements IWorkspace.Show
            Show(smartPart, Nothing)
        End Sub

        Public Overridable Overloads Sub Show(smartPart As Object, smartPartInfo As ISmartPartInfo) Implements IWorkspace.Show
            Dim c = AsControl(smartPart)
            If Not _parts.Contains(smartPart) Then
                Embed(c)
                _parts.Add(smartPart)
                AddHandler c.Disposed, AddressOf OnPartDisposed
                Controls.Add(c)
            End If
            Activate(smartPart)
        End Sub

        Public Overridable Sub Activate(smartPart As Object) Implements IWorkspace.Activate
            If Not _parts.Contains(smartPart) Then Return
            Dim c = DirectCast(smartPart, Control)
            c.Visible = True
            c.BringToFront()
            _active = smartPart
        End Sub

        Public Overridable Overloads Sub Hide(smartPart As Object) Implements IWorkspace.Hide
            If Not _parts.Contains(smartPart) Then Return
            DirectCast(smartPart, Control).Visible = False
            If _active Is smartPart Then ActivateTopmost()
        End Sub

        Public Overridable Sub Close(smartPart As Object) Implements IWorkspace.Close
            If Not _parts.Remove(smartPart) Then Return
            Dim c = DirectCast(smartPart, Control)
            RemoveHandler c.Disposed, AddressOf OnPartDisposed
            Controls.Remove(c)
            If _active Is smartPart Then ActivateTopmost()
        End Sub

        Private Sub ActivateTopmost()
            _active = Nothing
            For Each c As Control In Controls
                If _parts.Contains(c) AndAlso c.Visible Then
                    _active = c
                    Exit For
                End If
            Next
        End Sub

        Private Sub OnPartDisposed(sender As Object, e As EventArgs)
            Close(sender)
        End Sub
    End Class

    ''' <summary>Shows each smart part on its own tab page, titled from the smart part info.</summary>
    Public Class TabWorkspace
        Inherits TabControl
        Implements IWorkspace

        Private ReadOnly _pages As New Dictionary(Of Object, TabPage)()
        Private ReadOnly _parts As New List(Of Object)()

        Public ReadOnly Property SmartParts As ReadOnlyCollection(Of Object) Implements IWorkspace.SmartParts
            Get
                Return _parts.AsReadOnly()
            End Get
        End Property

        Public ReadOnly Property ActiveSmartPart As Object Implements IWorkspace.ActiveSmartPart
            Get
                Dim page = SelectedTab
                If page Is Nothing Then Return Nothing
                Return _pages.Where(Function(p) p.Value Is page).Select(Function(p) p.Key).FirstOrDefault()
            End Get
        End Property

        Public Overloads Sub Show(smartPart As Object) Implements IWorkspace.Show
            Show(smartPart, Nothing)
        End Sub

        Public Overridable Overloads Sub Show(smartPart As Object, smartPartInfo As ISmartPartInfo) Implements IWorkspace.Show
            Dim c = AsControl(smartPart)
            Dim page As TabPage = Nothing
            If Not _pages.TryGetValue(smartPart, page) Then
                Embed(c)
                page = New TabPage()
                page.Controls.Add(c)
                _pages.Add(smartPart, page)
                _parts.Add(smartPart)
                AddHandler c.Disposed, AddressOf OnPartDisposed
                c.Visible = True
            End If
            If smartPartInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(smartPartInfo.Title) Then
                page.Text = smartPartInfo.Title
            ElseIf String.IsNullOrEmpty(page.Text) Then
                page.Text = c.Text
            End If
            Activate(smartPart)
        End Sub

        Public Overridable Sub Activate(smartPart As Object) Implements IWorkspace.Activate
            Dim page As TabPage = Nothing
            If Not _pages.TryGetValue(smartPart, page) Then Return
            If Not TabPages.Contains(page) Then TabPages.Add(page)
            SelectedTab = page
        End Sub

        ''' <summary>Takes the tab away; Show or Activate brings it back.</summary>
        Public Overridable Overloads Sub Hide(smartPart As Object) Implements IWorkspace.Hide
            Dim page As TabPage = Nothing
            If _pages.TryGetValue(smartPart, page) Then TabPages.Remove(page)
        End Sub

        Public Overridable Sub Close(smartPart As Object) Implements IWorkspace.Close
            Dim page As TabPage = Nothing
            If Not _pages.TryGetValue(smartPart, page) Then Return
            _pages.Remove(smartPart)
            _parts.Remove(smartPart)
            Dim c = DirectCast(smartPart, Control)
            RemoveHandler c.Disposed, AddressOf OnPartDisposed
            page.Controls.Remove(c)
            TabPages.Remove(page)
            page.Dispose()
        End Sub

        Private Sub OnPartDisposed(sender As Object, e As EventArgs)
            Close(sender)
        End Sub
    End Class

    ''' <summary>Shows each smart part in its own window owned by the owner window; modal when the info says so.</summary>
    Public Class WindowWorkspace
        Implements IWorkspace

        Private ReadOnly _owner As IWin32Window
        Private ReadOnly _windows As New Dictionary(Of Object, Form)()
        Private ReadOnly _parts As New List(Of Object)()
        Private _active As Object

        Public Sub New()
            Me.New(Nothing)
        End Sub

        Public Sub New(owner As IWin32Window)
            _owner = owner
        End Sub

        Public ReadOnly Property SmartParts As ReadOnlyCollection(Of Object) Implements IWorkspace.SmartParts
            Get
                Return _parts.AsReadOnly()
            End Get
        End Property

        Public ReadOnly Property ActiveSmartPart As Object Implements IWorkspace.ActiveSmartPart
            Get
                Return _active
            End Get
        End Property

        ''' <summary>The window showing the smart part (the part itself when it is a Form).</summary>
        Public Function GetWindow(smartPart As Object) As Form
            Dim window As Form = Nothing
            _windows.TryGetValue(smartPart, window)
            Return window
        End Function

        Public Sub Show(smartPart As Object) Implements IWorkspace.Show
            Show(smartPart, Nothing)
        End Sub

        ''' <summary>
        ''' A Form part is itself the window; any other Control is put in a new window. Title, size,
        ''' location and boxes come from the info. Modal windows are shown with ShowDialog.
        ''' </summary>
        Public Overridable Sub Show(smartPart As Object, smartPartInfo As ISmartPartInfo) Implements IWorkspace.Show
            Dim c = AsControl(smartPart)
            If _windows.ContainsKey(smartPart) Then
                Activate(smartPart)
                Return
            End If
            Dim window = TryCast(c, Form)
            Dim hosted = window Is Nothing
            If hosted Then
                window = New Form() With {.Text = c.Text, .ClientSize = c.Size, .StartPosition = FormStartPosition.CenterParent}
                c.Dock = DockStyle.Fill
                window.Controls.Add(c)
                c.Visible = True
            End If
            Dim wsi = TryCast(smartPartInfo, WindowSmartPartInfo)
            If smartPartInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(smartPartInfo.Title) Then window.Text = smartPartInfo.Title
            If wsi IsNot Nothing Then
                If wsi.Width > 0 Then window.Width = wsi.Width
                If wsi.Height > 0 Then window.Height = wsi.Height
                If wsi.Location.HasValue Then
                    window.StartPosition = FormStartPosition.Manual
                    window.Location = wsi.Location.Value
                End If
                ' A Form part keeps its own boxes unless the info turns them off.
                If hosted OrElse Not wsi.ControlBox Then window.ControlBox = wsi.ControlBox
                If hosted OrElse Not wsi.MaximizeBox Then window.MaximizeBox = wsi.MaximizeBox
                If hosted OrElse Not wsi.MinimizeBox Then window.MinimizeBox = wsi.MinimizeBox
            End If
            _windows.Add(smartPart, window)
            _parts.Add(smartPart)
            _active = smartPart
            AddHandler window.FormClosed, Sub(sender, e) OnWindowClosed(smartPart, window, hosted)
            If wsi IsNot Nothing AndAlso wsi.Modal Then
                window.ShowDialog(_owner)
                If hosted Then window.Dispose()
            Else
                window.Show(_owner)
            End If
        End Sub

        Private Sub OnWindowClosed(smartPart As Object, window As Form, hosted As Boolean)
            If Not _windows.Remove(smartPart) Then Return
            _parts.Remove(smartPart)
            ' The part outlives its host window so it can be shown again.
            If hosted Then window.Controls.Remove(DirectCast(smartPart, Control))
            If _active Is smartPart Then _active = _parts.LastOrDefault()
        End Sub

        Public Overridable Sub Activate(smartPart As Object) Implements IWorkspace.Activate
            Dim window = GetWindow(smartPart)
            If window Is Nothing Then Return
            If Not window.Visible AndAlso Not window.Modal Then window.Show(_owner)
            window.Activate()
            _active = smartPart
        End Sub

        Public Overridable Sub Hide(smartPart As Object) Implements IWorkspace.Hide
            Dim window = GetWindow(smartPart)
            If window IsNot Nothing AndAlso Not window.Modal Then window.Hide()
        End Sub

        Public Overridable Sub Close(smartPart As Object) Implements IWorkspace.Close
            Dim window = GetWindow(smartPart)
            If window IsNot Nothing Then window.Close()
        End Sub
    End Class

End Namespace

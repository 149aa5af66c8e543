' Stand-in for SCSFContrib.CompositeUI.WinForms.Workspaces.OutlookBarWorkspace (outside code not served by any registry): only the members this program calls.
Imports System.Collections.ObjectModel
Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace SCSFContrib.CompositeUI.WinForms.Workspaces

    ''' <summary>
    ''' Outlook-bar workspace: each smart part shown in it gets a button at the bottom (caption from
    ''' the smart part info's title, else the part's name). Clicking a button activates its part: the
    ''' part fills the area above the buttons and the other parts are hidden.
    ''' </summary>
    Public Class OutlookBarWorkspace
        Inherits Panel
        Implements IWorkspace

        Private Const ButtonHeight As Integer = 30

        Private ReadOnly pnlContent As New Panel()
        Private ReadOnly pnlButtons As New Panel()
        Private ReadOnly _parts As New List(Of Object)()
        Private ReadOnly _buttons As New Dictionary(Of Object, Button)()
        Private ReadOnly _hidden As New HashSet(Of Object)()
        Private _active As Object
        Private _boldFont As Font

        Public Sub New()
            pnlContent.Dock = DockStyle.Fill
            pnlButtons.Dock = DockStyle.Bottom
            pnlButtons.Height = 0
            Controls.Add(pnlContent)
            Controls.Add(pnlButtons)
        End Sub

        Public ReadOnly Property SmartParts() As ReadOnlyCollection(Of Object) Implements IWorkspace.SmartParts
            Get
                Return _parts.AsReadOnly()
            End Get
        End Property

        Public ReadOnly Property ActiveSmartPart() As Object Implements IWorkspace.ActiveSmartPart
            Get
                Return _active
            End Get
        End Property

        Public Overloads Sub Show(ByVal smartPart As Object) Implements IWorkspace.Show
            Show(smartPart, Nothing)
        End Sub

        ''' <summary>Adds the part with its button (or renames the button of a part already there), then activates it.</summary>
        Public Overloads Sub Show(ByVal smartPart As Object, ByVal smartPartInfo As ISmartPartInfo) Implements IWorkspace.Show
            Dim c As Control = TryCast(smartPart, Control)
            If c Is Nothing Then Throw New ArgumentException("A smart part shown in this workspace must be a Control.", "smartPart")
            Dim caption As String = If(smartPartInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(smartPartInfo.Title), smartPartInfo.Title, Nothing)
            Dim button As Button = Nothing
            If Not _buttons.TryGetValue(smartPart, button) Then
                Dim f As Form = TryCast(c, Form)
                If f IsNot Nothing Then
                    f.TopLevel = False
                    f.FormBorderStyle = FormBorderStyle.None
                End If
                c.Dock = DockStyle.Fill
                c.Visible = False
                pnlContent.Controls.Add(c)
                button = New Button() With {.Dock = DockStyle.Top, .Height = ButtonHeight, .FlatStyle = FlatStyle.Flat, .Tag = smartPart}
                AddHandler button.Click, AddressOf OnButtonClick
                pnlButtons.Controls.Add(button)
                button.BringToFront()
                _parts.Add(smartPart)
                _buttons.Add(smartPart, button)
                AddHandler c.Disposed, AddressOf OnPartDisposed
                If caption Is Nothing Then caption = c.Name
            End If
            If caption IsNot Nothing Then
                button.Text = caption
                button.Name = caption
            End If
            Activate(smartPart)
        End Sub

        ''' <summary>Shows the part above the buttons, hides the others and marks its button.</summary>
        Public Sub Activate(ByVal smartPart As Object) Implements IWorkspace.Activate
            If Not _buttons.ContainsKey(smartPart) Then Return
            If _boldFont Is Nothing Then _boldFont = New Font(Font, FontStyle.Bold)
            _hidden.Remove(smartPart)
            For Each part As Object In _parts
                Dim isActive As Boolean = part Is smartPart
                CType(part, Control).Visible = isActive
                _buttons(part).Font = If(isActive, _boldFont, Nothing)
            Next
            _active = smartPart
            LayoutButtons()
        End Sub

        ''' <summary>Hides the part and its button.</summary>
        Public Overloads Sub Hide(ByVal smartPart As Object) Implements IWorkspace.Hide
            If Not _buttons.ContainsKey(smartPart) Then Return
            CType(smartPart, Control).Visible = False
            _hidden.Add(smartPart)
            LayoutButtons()
            If _active Is smartPart Then _active = Nothing
        End Sub

        ''' <summary>Takes the part and its button out of the workspace.</summary>
        Public Sub Close(ByVal smartPart As Object) Implements IWorkspace.Close
            Dim button As Button = Nothing
            If Not _buttons.TryGetValue(smartPart, button) Then Return
            _buttons.Remove(smartPart)
            _parts.Remove(smartPart)
            _hidden.Remove(smartPart)
            Dim c As Control = CType(smartPart, Control)
            RemoveHandler c.Disposed, AddressOf OnPartDisposed
            pnlContent.Controls.Remove(c)
            pnlButtons.Controls.Remove(button)
            button.Dispose()
            LayoutButtons()
            If _active Is smartPart Then _active = Nothing
        End Sub

        ''' <summary>Clicks the button with this caption (or of the part with this name); False when there is none.</summary>
        Public Function DoClick(ByVal name As String) As Boolean
            For Each part As Object In _parts
                Dim b As Button = _buttons(part)
                If String.Equals(b.Text, name, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(CType(part, Control).Name, name, StringComparison.OrdinalIgnoreCase) Then
                    OnButtonClick(b, System.EventArgs.Empty)
                    Return True
                End If
            Next
            Return False
        End Function

        Private Sub OnButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
            Activate(CType(sender, Button).Tag)
        End Sub

        Private Sub OnPartDisposed(ByVal sender As Object, ByVal e As System.EventArgs)
            Close(sender)
        End Sub

        ''' <summary>Hidden parts lose their buttons; the button area is as tall as the buttons left.</summary>
        Private Sub LayoutButtons()
            For Each part As Object In _parts
                _buttons(part).Visible = Not _hidden.Contains(part)
            Next
            pnlButtons.Height = (_parts.Count - _hidden.Count) * ButtonHeight
        End Sub
    End Class

End Namespace

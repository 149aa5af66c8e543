' Stand-in for Microsoft.Practices.CompositeUI UI extension sites (outside code not served by any registry): only the members this program calls.
Option Strict On

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>Named places where ToolStripItems are added; shared by the whole work item tree.</summary>
    Public Class UIExtensionSiteCollection
        Private ReadOnly _sites As New Dictionary(Of String, UIExtensionSite)()

        Default Public ReadOnly Property Item(siteName As String) As UIExtensionSite
            Get
                Dim site As UIExtensionSite = Nothing
                If siteName Is Nothing OrElse Not _sites.TryGetValue(siteName, site) Then
                    Throw New ArgumentException("No UI extension site named '" & siteName & "' is registered.", NameOf(siteName))
                End If
                Return site
            End Get
        End Property

        Public Function Contains(siteName As String) As Boolean
            Return siteName IsNot Nothing AndAlso _sites.ContainsKey(siteName)
        End Function

        ''' <summary>
        ''' Registers a site: a ToolStrip (items appended), a ToolStripMenuItem (its DropDownItems), a
        ''' ToolStripItemCollection (appended) or any other ToolStripItem used as an anchor (items inserted
        ''' after it, each after the previous one). A site of the same name is replaced.
        ''' </summary>
        Public Sub RegisterSite(siteName As String, uiElement As Object)
            If uiElement Is Nothing Then Throw New ArgumentNullException(NameOf(uiElement))
            If Not (TypeOf uiElement Is ToolStrip OrElse TypeOf uiElement Is ToolStripItem OrElse TypeOf uiElement Is ToolStripItemCollection) Then
                Throw New ArgumentException("Unsupported UI extension site: " & uiElement.GetType().FullName, NameOf(uiElement))
            End If
            UnregisterSite(siteName)
            _sites.Add(siteName, New UIExtensionSite(uiElement))
        End Sub

        ''' <summary>Removes the site and the items added through it; an unknown name does nothing.</summary>
        Public Sub UnregisterSite(siteName As String)
            Dim site As UIExtensionSite = Nothing
            If siteName IsNot Nothing AndAlso _sites.TryGetValue(siteName, site) Then
                _sites.Remove(siteName)
                site.Clear()
            End If
        End Sub
    End Class

    ''' <summary>One site; it remembers the items added through it.</summary>
    Public Class UIExtensionSite
        Implements IEnumerable(Of Object)

        Private ReadOnly _element As Object
        Private ReadOnly _added As New List(Of ToolStripItem)()

        Friend Sub New(element As Object)
            _element = element
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _added.Count
            End Get
        End Property

        Public Function Add(Of TElement)(uiElement As TElement) As TElement
            Dim item = TryCast(uiElement, ToolStripItem)
            If item Is Nothing Then Throw New ArgumentException("Only ToolStripItems can be added to this site.", NameOf(uiElement))
            If TypeOf _element Is ToolStrip Then
                DirectCast(_element, ToolStrip).Items.Add(item)
            ElseIf TypeOf _element Is ToolStripMenuItem Then
                DirectCast(_element, ToolStripMenuItem).DropDownItems.Add(item)
            ElseIf TypeOf _element Is ToolStripItemCollection Then
                DirectCast(_element, ToolStripItemCollection).Add(item)
            Else
                InsertAfterAnchor(DirectCast(_element, ToolStripItem), item)
            End If
            _added.Add(item)
            Return uiElement
        End Function

        ' After the last item of this site still beside the anchor, else right after the anchor.
        Private Sub InsertAfterAnchor(anchor As ToolStripItem, item As ToolStripItem)
            Dim owner = If(anchor.Owner, anchor.GetCurrentParent())
            If owner Is Nothing Then Throw New InvalidOperationException("The anchor of this site is not on any ToolStrip.")
            Dim items = owner.Items
            Dim index = -1
            For i = _added.Count - 1 To 0 Step -1
                index = items.IndexOf(_added(i))
                If index >= 0 Then Exit For
            Next
            If index < 0 Then index = items.IndexOf(anchor)
            If index < 0 Then items.Add(item) Else items.Insert(index + 1, item)
        End Sub

        ''' <summary>Removes an item added through this site; other items are left alone.</summary>
        Public Sub Remove(uiElement As Object)
            Dim item = TryCast(uiElement, ToolStripItem)
            If item Is Nothing OrElse Not _added.Remove(item) Then Return
            If item.Owner IsNot Nothing Then item.Owner.Items.Remove(item)
        End Sub

        Public Function Contains(uiElement As Object) As Boolean
            Dim item = TryCast(uiElement, ToolStripItem)
            Return item IsNot Nothing AndAlso _added.Contains(item)
        End Function

        Friend Sub Clear()
            For Each item In _added.ToArray()
                Remove(item)
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Object) Implements IEnumerable(Of Object).GetEnumerator
            Return _added.Cast(Of Object)().ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace

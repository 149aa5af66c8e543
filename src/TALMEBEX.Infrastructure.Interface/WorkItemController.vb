Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.CompositeUI.Services
Imports Microsoft.Practices.CompositeUI.WinForms
Imports TALMEBEX.Infrastructure.Interface.Services

''' <summary>
''' Base class for module controllers. Every helper goes through WorkItem, so none can be used
''' before the container has injected it.
''' </summary>
Public MustInherit Class WorkItemController
    Implements IWorkItemController

    Private _workItem As WorkItem

    ''' <summary>
    ''' This class provides a means of creating views bound at runtime to the shell host
    ''' </summary>
    ''' <remarks>The class also includes several common workflow activities like navigation
    ''' and marshaling of views to the host correct host host region, etc. The WorkItemController
    ''' is particularly useful in decoupling implementation detail from the task mechanics of
    ''' composing a Windows application form a number of smaller loosely coupled modules and views.</remarks>
    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Composite UI sets this when the controller is built through a work item. A controller
    ''' created with New keeps Nothing here.
    ''' </summary>
    <ServiceDependency()>
    Public Property WorkItem() As WorkItem
        Get
            Return _workItem
        End Get
        Set(ByVal value As WorkItem)
            _workItem = value
        End Set
    End Property

    ''' <summary>
    ''' Access the action catalog
    ''' </summary>
    ''' <remarks>This is a convenience function to update the code locality and enhance maintinability</remarks>
    Public ReadOnly Property ActionCatalogService() As IActionCatalogService
        Get
            ' This is looked up on every access rather than cached, so it returns whatever
            ' service the work item holds at that moment.
            Return _workItem.Services.Get(Of IActionCatalogService)()
        End Get
    End Property

    ''' <summary>
    '''  Default implementation of show view process for a given view type to a specified workspace.
    ''' </summary>
    ''' <typeparam name="TView">The type of the view</typeparam>
    ''' <param name="workspaceName">The name of the workspace to which the view will be bound</param>
    ''' <returns>The constructed view instance.</returns>
    Protected Overridable Function ShowViewInWorkspace(Of TView)(ByVal workspaceName As String) As TView
        ' No id is given, so each call builds and shows another instance. Use an id overload
        ' when one view should be reused.
        Dim view = WorkItem.SmartParts.AddNew(Of TView)()
        WorkItem.Workspaces(workspaceName).Show(view)
        Return view
    End Function

    ''' <summary>
    ''' Default implementation of show view process for a given view type to a specified workspace.
    ''' </summary>
    ''' <typeparam name="TView">The type of the view</typeparam>
    ''' <param name="viewId">The unique view identider to be used for building the view instance</param>
    ''' <param name="workspaceName">The name of the workspace to which the view will be bound</param>
    ''' <returns>The constructed view instance.</returns>
    Protected Overridable Function ShowViewInWorkspace(Of TView)(ByVal viewId As String, ByVal workspaceName As String) As TView
        Dim view As TView

        ' An existing part with this id is reused and shown again rather than added a second
        ' time.
        If WorkItem.SmartParts.Contains(viewId) Then
            view = WorkItem.SmartParts.Get(Of TView)(viewId)
        Else
            view = WorkItem.SmartParts.AddNew(Of TView)(viewId)
        End If

        WorkItem.Workspaces(workspaceName).Show(view)
        Return view
    End Function

    ''' <summary>
    ''' A convenience method for showing a view inside a TabbedWorkspace.  Takes the viewId, workspaceName, and
    ''' a TabSmartPartInfo, and uses those to show a view in a workspace.
    ''' </summary>
    ''' <typeparam name="TView">The type of the view</typeparam>
    ''' <param name="viewId">The View to present.</param>
    ''' <param name="workspaceName">The Name of the WorkSpace to present the view in.</param>
    ''' <param name="smartPartInfo">The TabSmartPartInfo to use when presenting the view.</param>
    ''' <returns>The view instance.</returns>
    Protected Overridable Function ShowViewInTabWorkspace(Of TView)(ByVal viewId As String, ByVal workspaceName As String, ByVal smartPartInfo As TabSmartPartInfo) As TView
        Dim view As TView

        ' This follows the same reuse rule as the viewId overload, and smartPartInfo supplies
        ' the tab settings on every show.
        If WorkItem.SmartParts.Contains(viewId) Then
            view = WorkItem.SmartParts.Get(Of TView)(viewId)
        Else
            view = WorkItem.SmartParts.AddNew(Of TView)(viewId)
        End If

        WorkItem.Workspaces(workspaceName).Show(view, smartPartInfo)

        Return view
    End Function

    ''' <summary>
    ''' Default implementation of show view process for a given view type to a specified workspace.
    ''' </summary>
    ''' <typeparam name="TView">The type of the view</typeparam>
    ''' <param name="workspaceName">The name of the workspace to which the view will be bound</param>
    ''' <param name="info">The <see cref="TabSmartPartInfo"/> information required to present the view</param>
    ''' <returns>The constructed view instance.</returns>
    Protected Overridable Function ShowViewInTabWorkspace(Of TView)(ByVal workspaceName As String, ByVal info As TabSmartPartInfo) As TView
        Dim view = WorkItem.SmartParts.AddNew(Of TView)()
        WorkItem.Workspaces(workspaceName).Show(view, info)
        Return view
    End Function

    ''' <summary>
    ''' A convenience method for showing a view inside a Workspace.  Takes the view, the Name of the Workspace and
    ''' a WindowSmartPartInfo and uses those to show a view in a workspace.
    ''' </summary>
    ''' <typeparam name="TView">The type of the view</typeparam>
    ''' <param name="info">The Smartpart info to use when showing the SmartPart.</param>
    ''' <param name="workspaceName">The Name of the WorkSpace to present the view in.</param>
    ''' <returns>The constructed view instance.</returns>
    Protected Overridable Function ShowViewInWorkspace(Of TView)(ByVal info As WindowSmartPartInfo, ByVal workspaceName As String) As TView
        'Create the view instance
        Dim view = WorkItem.SmartParts.AddNew(Of TView)()
        WorkItem.Workspaces(workspaceName).Show(view, info)

        Return view
    End Function

    ''' <summary>
    ''' A convenience method for showing a view inside a Workspace.  Takes the view, the Name of the Workspace and
    ''' a WindowSmartPartInfo and uses those to show a view in a workspace.
    ''' </summary>
    ''' <typeparam name="TView">The type of the view</typeparam>
    ''' <param name="id">The unique view identity to be used when constructing the view</param>
    ''' <param name="info">The Smartpart info to use when showing the SmartPart.</param>
    ''' <param name="workspaceName">The Name of the WorkSpace to present the view in.</param>
    ''' <returns>The constructed view instance.</returns>
    Protected Overridable Function ShowViewInWorkspace(Of TView)(ByVal info As WindowSmartPartInfo, ByVal workspaceName As String, ByVal id As String) As TView
        'Create the view instance
        Dim view = WorkItem.SmartParts.AddNew(Of TView)(id)
        ' Unlike the viewId overloads, this one does not check Contains, so the id is expected
        ' not to be in use yet.
        WorkItem.Workspaces(workspaceName).Show(view, info)
        Return view
    End Function

    ''' <summary>
    ''' Adds the view to the work item without showing it. Pair it with the overload that takes
    ''' a ready view.
    ''' </summary>
    Public Function CreateView(Of TView)(ByVal id As String) As TView
        Return WorkItem.SmartParts.AddNew(Of TView)(id)
    End Function

    ''' <summary>
    ''' Shows a view the caller already holds, such as one from CreateView. Nothing is added to
    ''' SmartParts here.
    ''' </summary>
    Protected Overridable Sub ShowViewInWorkspace(Of TView)(ByVal view As TView, ByVal info As WindowSmartPartInfo, ByVal workspaceName As String)

        WorkItem.Workspaces(workspaceName).Show(view, info)

    End Sub

    ''' <summary>
    ''' Empty by default. Derived controllers override it to start their own work.
    ''' </summary>
    Public Overridable Sub Run() Implements IWorkItemController.Run

    End Sub

End Class

' On load, creates the shell layout view in the root work item and shows it in the
' "LayoutWorkspace" workspace. It then registers a WindowWorkspace built on the shell's parent
' form under the name "ModalWindows", for modal windows.
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Library.UI

Public Class ModuleInitializer : Inherits ModuleInit

    Private _rootWorkItem As WorkItem
    <InjectionConstructor()> _
    Public Sub New(<ServiceDependency()> ByVal rootWorkItem As WorkItem)
        _rootWorkItem = rootWorkItem
    End Sub

    Public Overrides Sub Load()
        MyBase.Load()

        Dim shell As ShellLayoutView = _rootWorkItem.Items.AddNew(Of ShellLayoutView)()
        _rootWorkItem.Workspaces("LayoutWorkspace").Show(shell)

        Dim modalWindowsWorkspace As New WindowWorkspace(shell.ParentForm)
        _rootWorkItem.Workspaces.Add(modalWindowsWorkspace, "ModalWindows")

    End Sub


End Class

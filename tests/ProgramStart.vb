Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.Infrastructure.Shell

''' <summary>
''' The program's own start (ShellApplication), taken as far as a test needs it.
''' </summary>
Friend Class ProgramStart
    Inherits ShellApplication

    ''' <summary>
    ''' The root work item with the services the start registers, as the logon finds it. The
    ''' program's caches are emptied first.
    ''' </summary>
    Public Shared Function Services() As WorkItem
        ClearCaches()
        Dim program As New ProgramStart()
        program.AddServices()
        Return program.RootWorkItem
    End Function

    ''' <summary>
    ''' A later start of the program: its caches are loaded again from isolated storage, as a new
    ''' process finds them (not flushed), and the root work item gets the start's services.
    ''' </summary>
    Public Shared Function NextStart() As WorkItem
        Dim managers = CType(GetType(CacheFactory).GetField("_managers", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), IDictionary)
        managers.Clear()
        Dim program As New ProgramStart()
        program.AddServices()
        Return program.RootWorkItem
    End Function

    ''' <summary>
    ''' The main window after the modules loaded (no logon): ShellLayoutView in LayoutWorkspace.
    ''' </summary>
    Public Shared Function MainWindow(ByRef root As WorkItem) As ShellForm
        ClearCaches()
        Dim program As New ProgramStart()
        program.AddServices()
        root = program.RootWorkItem
        Dim form As ShellForm = root.Items.AddNew(Of ShellForm)()
        form.Show()
        program.LoadModules()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' A designer field (Friend WithEvents) of a form of another assembly.
    ''' </summary>
    Public Shared Function Field(Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public
        Dim prop = owner.GetType().GetProperty(name, flags)
        If prop IsNot Nothing Then Return CType(prop.GetValue(owner, Nothing), T)
        Dim current As Type = owner.GetType()
        While current IsNot Nothing
            Dim f = current.GetField(name, flags)
            If f IsNot Nothing Then Return CType(f.GetValue(owner), T)
            current = current.BaseType
        End While
        Throw New MissingMemberException(owner.GetType().Name, name)
    End Function

    ''' <summary>
    ''' Presses a key in a control the way the keyboard does: PreviewKeyDown first.
    ''' </summary>
    Public Shared Sub PressKey(ByVal target As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnPreviewKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, {New PreviewKeyDownEventArgs(key)})
    End Sub

    ''' <summary>
    ''' The activation a window manager gives a window that is shown (Xvfb has none).
    ''' </summary>
    Public Shared Sub Activate(ByVal window As Form)
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(window, {EventArgs.Empty})
    End Sub

    Public Shared Sub ClearCaches()
        For Each name As String In {"UserRole", "UserSetting", "AppSettings", "PasswordParams"}
            Try
                CacheFactory.GetCacheManager(name).Flush()
            Catch ex As Exception
                Call New IsolatedStorageBackingStore(name).Flush()
            End Try
        Next
    End Sub

End Class

Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.WinForms
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Layout
Imports Xunit

''' <summary>A record a business view binds to.</summary>
Public Class AmountRecord
    Public Property Name As String
    Public Property Amount As Integer
End Class

''' <summary>A business module's view: one amount field, bound to a record.</summary>
Public Class AmountView
    Inherits UserControl
    ''' <summary>
    ''' ModulePresenter binds this box to a record whose Amount is 7, which the paste tests then
    ''' read back.
    ''' </summary>
    Public ReadOnly Amount As New TextBox()

    Public Sub New()
        Controls.Add(Amount)
    End Sub
End Class

''' <summary>A business module's presenter, calling what Presenter(Of TView) offers it.</summary>
Public Class AmountPresenter
    Inherits Presenter(Of AmountView)
    ''' <summary>
    ''' ModulePresenter hands this same list to the root's topic listener, so the save overrides and
    ''' topic subscribers write one interleaved sequence.
    ''' </summary>
    Public ReadOnly Log As New List(Of String)
    ''' <summary>
    ''' When set, Save throws, letting the test check that the save sequence still ends.
    ''' </summary>
    Public SaveFails As Boolean

    ''' <summary>
    ''' Maps a word to one protected member of Presenter(Of TView); a word with no Case does
    ''' nothing.
    ''' </summary>
    Public Sub Run(ByVal action As String)
        Select Case action
            Case "AddSave" : AddSaveTask("Save", "&Save")
            Case "RemoveSave" : RemoveSaveTask()
            ' After this call the test finds a File menu item titled "View/Upload Unapplied
            ' Deltas", whose click reaches ViewUploadUnappliedData.
            Case "AddDeltas" : AddViewUploadUnappliedDataTask("View/Upload", "Deltas", True)
            Case "RemoveDeltas" : RemoveViewUploadUnappliedDataTask()
            ' True greys the save button and menu item; False re-enables both.
            Case "Deny" : DenyUserWriteAccess(True)
            Case "Allow" : DenyUserWriteAccess(False)
            Case "ShowSystem" : ShowSystemMessage()
            Case "ShowArea" : ShowBusinessAreaMessage("CS")
            Case "Remove" : RemoveSystemMessage()
            ' Published as NotifyMe, reaching the listener as EventArgs(Of Short) with Data 3.
            Case "Notify" : NotifyMeOfMyRequest(3)
            Case "TempUnlock" : TempUnLockMouse()
            Case "TempRelock" : TempReLockMouse()
            Case "Close" : CloseView()
        End Select
    End Sub

    ''' <summary>
    ''' Forwards the explicit type and check byte; the paste theory shows check 1 rejects "12.5" as
    ''' Decimal while check 0 accepts it.
    ''' </summary>
    Public Sub Paste(ByVal valueType As Type, ByVal check As Byte)
        EditPaste(valueType, check)
    End Sub

    Public Sub PasteChecked()
        ' The parameterless overload takes the type from the property the active field is bound
        ' to.
        EditPaste()
    End Sub

    Protected Overrides Sub StartSave()
        Log.Add("StartSave")
    End Sub

    ''' <summary>
    ''' On success the sequence is BeforeProcess, StartSave, LockMouse, Save, UnlockMouse, EndSave
    ''' True, AfterProcess; when it throws, the exception still leaves the click, yet EndSave False
    ''' and AfterProcess are logged.
    ''' </summary>
    Protected Overrides Function Save() As Boolean
        Log.Add("Save")
        If SaveFails Then Throw New InvalidOperationException("Save failed")
        Return True
    End Function

    Protected Overrides Sub EndSave(ByVal isDone As Boolean)
        Log.Add("EndSave " & isDone)
    End Sub

    Protected Overrides Sub ViewUploadUnappliedData()
        Log.Add("ViewUpload")
    End Sub
End Class

''' <summary>What the shell or another module subscribed to the presenter's topics sees.</summary>
Public Class PresenterTopicListener
    ''' <summary>
    ''' Filled by ModulePresenter with the presenter's list.
    ''' </summary>
    Public Log As List(Of String)

    ''' <summary>
    ''' The topic strings, not the method names, decide what is logged: ShowSystemMessage surfaces
    ''' as LoadMessageBoard and ShowBusinessAreaMessage("CS") as LoadSystemMessageBoard CS.
    ''' </summary>
    <EventSubscription("BeforeProcess")> Public Sub OnBefore(ByVal sender As Object, ByVal e As System.EventArgs)
        Log.Add("BeforeProcess")
    End Sub
    <EventSubscription("LockMouse")> Public Sub OnLock(ByVal sender As Object, ByVal e As System.EventArgs)
        Log.Add("LockMouse")
    End Sub
    <EventSubscription("UnlockMouse")> Public Sub OnUnlock(ByVal sender As Object, ByVal e As System.EventArgs)
        Log.Add("UnlockMouse")
    End Sub
    <EventSubscription("AfterProcess")> Public Sub OnAfter(ByVal sender As Object, ByVal e As System.EventArgs)
        Log.Add("AfterProcess")
    End Sub
    <EventSubscription("TempUnlockMouse")> Public Sub OnTempUnlock(ByVal sender As Object, ByVal e As System.EventArgs)
        Log.Add("TempUnlockMouse")
    End Sub
    <EventSubscription("TempRelockMouse")> Public Sub OnTempRelock(ByVal sender As Object, ByVal e As System.EventArgs)
        Log.Add("TempRelockMouse")
    End Sub
    <EventSubscription("LoadMessageBoard")> Public Sub OnSystemBoard(ByVal sender As Object, ByVal e As System.EventArgs)
        Log.Add("LoadMessageBoard")
    End Sub
    ''' <summary>
    ''' This topic carries the business area code as a string.
    ''' </summary>
    <EventSubscription("LoadSystemMessageBoard")> Public Sub OnAreaBoard(ByVal sender As Object, ByVal e As EventArgs(Of String))
        Log.Add("LoadSystemMessageBoard " & e.Data)
    End Sub
    <EventSubscription("RemoveMessageBoard")> Public Sub OnRemoveBoard(ByVal sender As Object, ByVal e As System.EventArgs)
        Log.Add("RemoveMessageBoard")
    End Sub
    ''' <summary>
    ''' This topic carries a Short; the presenter's 3 arrives as "NotifyMe 3".
    ''' </summary>
    <EventSubscription("NotifyMe")> Public Sub OnNotify(ByVal sender As Object, ByVal e As EventArgs(Of Short))
        Log.Add("NotifyMe " & e.Data)
    End Sub
End Class

''' <summary>A module's controller, showing its views through what WorkItemController offers.</summary>
Public Class AmountController
    Inherits WorkItemController

    Public Function ShowInDeck(ByVal id As String) As AmountView
        ' Without an id the overload that takes none is used and each call yields a new view; with
        ' an id a second call returns the view already shown under it.
        Return If(id Is Nothing, ShowViewInWorkspace(Of AmountView)("MainWorkspace"), ShowViewInWorkspace(Of AmountView)(id, "MainWorkspace"))
    End Function

    Public Function ShowInTab(ByVal id As String, ByVal title As String) As AmountView
        ' Showing the same id twice returns the first view; the title becomes the selected tab's
        ' text.
        Return ShowViewInTabWorkspace(Of AmountView)(id, "InfoWorkspace", New TabSmartPartInfo With {.Title = title})
    End Function

    Public Function ShowInWindow(ByVal title As String) As AmountView
        ' The title becomes the window's text, and the test expects the shell form to own the
        ' window.
        Return ShowViewInWorkspace(Of AmountView)(New WindowSmartPartInfo With {.Title = title}, "ModalWindows")
    End Function

    Public Sub ShowCreated(ByVal view As AmountView, ByVal title As String)
        ' Shows a view made earlier by CreateView, which until now has no window.
        ShowViewInWorkspace(view, New WindowSmartPartInfo With {.Title = title}, "ModalWindows")
    End Sub
End Class

Public Class LibraryPresenterTests

    ''' <summary>
    ''' Returns the one ShellLayoutView in LayoutWorkspace; Single throws if there is none or more
    ''' than one. The test forms must close its ParentForm.
    ''' </summary>
    Private Shared Function MainWindow(ByRef root As WorkItem) As ShellLayoutView
        ProgramStart.MainWindow(root)
        Return root.Workspaces("LayoutWorkspace").SmartParts.OfType(Of ShellLayoutView)().Single()
    End Function

    ''' <summary>A presenter and its view built in a module's (child) work item, the view shown in the main deck; a listener in the root work item logs the presenter's topics.</summary>
    Private Shared Function ModulePresenter(ByVal root As WorkItem) As AmountPresenter
        ' A child work item stands in for a module, so the presenter's topics must cross to the
        ' root to reach the listener.
        Dim moduleWorkItem = root.Items.AddNew(Of WorkItem)()
        Dim presenter = moduleWorkItem.Items.AddNew(Of AmountPresenter)()
        ' The view is made a smart part of the module work item before being shown in
        ' MainWorkspace through it.
        presenter.View = moduleWorkItem.SmartParts.AddNew(Of AmountView)()
        Dim records As New BindingSource(New List(Of AmountRecord) From {New AmountRecord With {.Name = "A", .Amount = 7}}, Nothing)
        presenter.View.Amount.DataBindings.Add("Text", records, "Amount")
        moduleWorkItem.Workspaces("MainWorkspace").Show(presenter.View)
        ' The listener lives in the root and shares the presenter's list, so topics reaching
        ' subscribers in the root are logged in call order.
        root.Items.AddNew(Of PresenterTopicListener)().Log = presenter.Log
        Return presenter
    End Function

    ''' <summary>
    ''' The Save task lands on the shell's toolbar and File menu (Ctrl+S); either runs the save
    ''' sequence, which a failing save still ends; DenyWriteAccess greys both; its removal takes
    ''' both away; the deltas item calls the presenter; the message board and mouse topics reach
    ''' subscribers; CloseView takes the view out of its workspace.
    ''' </summary>
    <Fact()>
    Public Sub PresenterSaveTaskAndTopicsReachTheShell()
        Dim root As WorkItem = Nothing
        Dim shell = MainWindow(root)
        Try
            Dim presenter = ModulePresenter(root)
            Dim toolbar = ProgramStart.Field(Of ToolStrip)(shell, "_mainToolStrip")
            Dim fileMenu = ProgramStart.Field(Of ToolStripMenuItem)(shell, "FileToolStripMenuItem")
            ' Returns Nothing when no File item has that text, so removal can be checked with
            ' Assert.Null.
            Dim menuItem = Function(text As String) fileMenu.DropDownItems.OfType(Of ToolStripMenuItem)().FirstOrDefault(Function(i) i.Text = text)

            presenter.Run("AddSave")
            ' Found by tooltip; Single also proves AddSave placed exactly one such button.
            Dim button = toolbar.Items.OfType(Of ToolStripButton)().Single(Function(b) b.ToolTipText = "Save")
            Dim saveItem = menuItem("Save")
            button.PerformClick()
            Dim sequence = "BeforeProcess,StartSave,LockMouse,Save,UnlockMouse,EndSave True,AfterProcess"
            Assert.Equal(sequence, String.Join(",", presenter.Log))
            presenter.Log.Clear()
            ' A WM_KEYDOWN for S aimed at the shell's form, as the keyboard would send it.
            Dim keyMessage = Message.Create(shell.ParentForm.Handle, &H100, New IntPtr(Keys.S), IntPtr.Zero)
            ' ProcessCmdKey is protected on Form, so reflection drives the Ctrl+S shortcut; its
            ' True result means the shortcut was handled.
            Dim handled = GetType(Form).GetMethod("ProcessCmdKey", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(shell.ParentForm, {keyMessage, Keys.Control Or Keys.S})
            Assert.True(CBool(handled))
            Assert.Equal(sequence, String.Join(",", presenter.Log))
            presenter.Log.Clear()
            presenter.SaveFails = True
            ' The failure escapes the click, yet the next check expects the sequence to end with
            ' EndSave False and AfterProcess.
            Assert.Throws(Of InvalidOperationException)(Sub() button.PerformClick())
            Assert.Equal(sequence.Replace("True", "False"), String.Join(",", presenter.Log))
            presenter.SaveFails = False

            presenter.Run("Deny")
            Assert.False(button.Enabled)
            Assert.False(saveItem.Enabled)
            presenter.Run("Allow")
            Assert.True(button.Enabled AndAlso saveItem.Enabled)
            presenter.Run("RemoveSave")
            ' Removal takes the button out of the toolbar, not just hides it.
            Assert.DoesNotContain(button, toolbar.Items.Cast(Of ToolStripItem)())
            Assert.Null(menuItem("Save"))

            presenter.Log.Clear()
            presenter.Run("AddDeltas")
            ' Logs ViewUpload, the first entry of the next expected sequence.
            menuItem("View/Upload Unapplied Deltas").PerformClick()
            presenter.Run("RemoveDeltas")
            Assert.Null(menuItem("View/Upload Unapplied Deltas"))
            ' Each runs in turn so the expected sequence also fixes their order.
            For Each action In {"ShowSystem", "ShowArea", "Remove", "Notify", "TempUnlock", "TempRelock"}
                presenter.Run(action)
            Next
            Assert.Equal("ViewUpload,LoadMessageBoard,LoadSystemMessageBoard CS,RemoveMessageBoard,NotifyMe 3,TempUnlockMouse,TempRelockMouse",
                         String.Join(",", presenter.Log))

            presenter.Run("Close")
            Assert.DoesNotContain(presenter.View, root.Workspaces("MainWorkspace").SmartParts)
            ' Closing the view also clears its data bindings.
            Assert.Empty(presenter.View.Amount.DataBindings)
        Finally
            shell.ParentForm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The typed paste checks: text that does not parse as the type (or, with check 1, a decimal
    ''' with a period) is not pasted into the view's active field.
    ''' </summary>
    <Theory()>
    <InlineData("Int32", 0, "12a", "")>
    <InlineData("Int32", 0, "12", "12")>
    <InlineData("Int16", 0, "70000", "")>
    <InlineData("Byte", 0, "255", "255")>
    <InlineData("Int64", 0, "x", "")>
    <InlineData("Decimal", 1, "12.5", "")>
    <InlineData("Decimal", 0, "12.5", "12.5")>
    <InlineData("String", 0, "abc", "abc")>
    Public Sub PresenterPastesOnlyTextOfTheType(ByVal typeName As String, ByVal check As Byte, ByVal text As String, ByVal pasted As String)
        Dim root As WorkItem = Nothing
        Dim shell = MainWindow(root)
        Try
            Dim presenter = ModulePresenter(root)
            ' Without the binding the check uses only the given type and check byte.
            presenter.View.Amount.DataBindings.Clear()
            presenter.View.Amount.Text = ""
            presenter.View.ActiveControl = presenter.View.Amount
            ' The clipboard is the paste source; each data row puts its own text there.
            Clipboard.SetText(text)
            ' Builds names such as System.Int16: "70000" exceeds Int16's 32767 and is refused,
            ' while Byte accepts "255", its maximum.
            presenter.Paste(Type.GetType("System." & typeName), check)
            Assert.Equal(pasted, presenter.View.Amount.Text)
        Finally
            shell.ParentForm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' EditPaste() checks the text against the type of the property the field is bound to; with
    ''' no field focused nothing is pasted.
    ''' </summary>
    <Theory()>
    <InlineData("abc", "7", True)>
    <InlineData("42", "427", True)>
    <InlineData("42", "7", False)>
    Public Sub PresenterPastesIntoABoundFieldOnlyTextOfThePropertyType(ByVal text As String, ByVal result As String, ByVal focused As Boolean)
        Dim root As WorkItem = Nothing
        Dim shell = MainWindow(root)
        Try
            Dim presenter = ModulePresenter(root)
            ' With no field focused nothing is pasted and the bound 7 stays.
            presenter.View.ActiveControl = If(focused, presenter.View.Amount, Nothing)
            ' The caret sits before the 7, so an accepted "42" is inserted ahead of it, giving
            ' "427"; "abc" does not parse as the Integer property and leaves "7".
            presenter.View.Amount.Select(0, 0)
            Clipboard.SetText(text)
            presenter.PasteChecked()
            Assert.Equal(result, presenter.View.Amount.Text)
        Finally
            shell.ParentForm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' WorkItemController and WorkspaceLocatorService: a ControlledWorkItem builds its controller with itself as
    ''' the work item; the controller shows views in the shell's deck (reused by id, new without),
    ''' tab and window workspaces, and shows a view it created beforehand; the locator finds the
    ''' workspace holding a view through the parent work items.
    ''' </summary>
    <Fact()>
    Public Sub ControllerShowsViewsInTheShellsWorkspaces()
        Dim root As WorkItem = Nothing
        Dim shell = MainWindow(root)
        Try
            ' Creating the controlled work item also builds its AmountController, which must
            ' report this work item as its own.
            Dim moduleWorkItem = root.Items.AddNew(Of ControlledWorkItem(Of AmountController))()
            Dim controller = moduleWorkItem.Controller
            Assert.Same(moduleWorkItem, controller.WorkItem)

            Dim deck = root.Workspaces("MainWorkspace")
            Dim first = controller.ShowInDeck("amounts")
            ' Without an id a fresh view appears and becomes the deck's active part.
            Dim another = controller.ShowInDeck(Nothing)
            Assert.NotSame(first, another)
            Assert.Same(another, deck.ActiveSmartPart)
            ' The id "amounts" returns the first view and brings it back to the front.
            Assert.Same(first, controller.ShowInDeck("amounts"))
            Assert.Same(first, deck.ActiveSmartPart)

            Dim tab = controller.ShowInTab("alerts", "Alerts")
            Assert.Same(tab, controller.ShowInTab("alerts", "Alerts"))
            Assert.Equal("Alerts", CType(root.Workspaces("InfoWorkspace"), TabWorkspace).SelectedTab.Text)

            Dim windows = CType(root.Workspaces("ModalWindows"), TALMEBEX.Infrastructure.Library.UI.WindowWorkspace)
            Dim detail = controller.ShowInWindow("Details")
            Assert.Equal("Details", windows.GetWindow(detail).Text)
            Assert.Same(shell.ParentForm, windows.GetWindow(detail).Owner)
            ' Created but not shown, so the window workspace has no window for it yet.
            Dim later = controller.CreateView(Of AmountView)("later")
            Assert.Null(windows.GetWindow(later))
            controller.ShowCreated(later, "Later")
            Assert.Equal("Later", windows.GetWindow(later).Text)

            Dim locator = root.Services.Get(Of IWorkspaceLocatorService)()
            ' The locator starts at the module work item and walks its parents, finding root
            ' workspaces for views shown from the module.
            Assert.Same(root.Workspaces("InfoWorkspace"), locator.FindContainingWorkspace(moduleWorkItem, tab))
            Assert.Same(windows, locator.FindContainingWorkspace(moduleWorkItem, later))
            ' A view never shown anywhere yields Nothing.
            Assert.Null(locator.FindContainingWorkspace(moduleWorkItem, New AmountView()))
        Finally
            shell.ParentForm.Close()
        End Try
    End Sub

End Class

' Provides the shared base for presenters that each drive one view inside a CompositeUI WorkItem.
' It adds a Save toolbar button and File menu entries, and publishes global EventBroker topics for
' menus, message boards, mouse locking and write access. It also copies, cuts and type-checks
' pastes on the view's focused text control. The framework injects WorkItem, and View must be set
' before the close, paste and control helpers run, because they all read it. A save runs through
' OnSave, which calls StartProcess, StartSave and LockMouse, then the overridable Save, then
' UnLockMouse, EndSave and EndProcess, so derived classes override Save and the hooks rather than
' the handler.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports TALMEBEX.Infrastructure.Interface.Services
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.Commands
Imports System.ComponentModel
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports System.Drawing

''' <summary>
''' Base class for all TALMEBEX Presenters
''' </summary>
''' <typeparam name="TView"></typeparam>
''' <remarks></remarks>
Public MustInherit Class Presenter(Of TView) : Implements IDisposable
    ''' <summary>
    ''' Set by the View property setter, which then calls OnViewSet; the close, disable and
    ''' clipboard helpers all read it through View.
    ''' </summary>
    Private _view As TView
    ''' <summary>
    ''' Injected through the ServiceDependency property below; it supplies the toolbar site, the
    ''' workspace locator service and the Items collection that Dispose removes this presenter from.
    ''' </summary>
    Private _workItem As WorkItem

    ''' <summary>
    ''' Each event is published to the EventBroker under the quoted topic with global scope, so
    ''' subscribers anywhere in the application listen by that topic string, not by the event's own
    ''' name.
    ''' </summary>
    <EventPublication("FileMenuDelete", PublicationScope.Global)> _
    Public Event DeleteFileMenu As EventHandler(Of EventArgs(Of String))

    ''' <summary>
    ''' Subscribers to this event listen on "LoadMessageBoard".
    ''' </summary>
    <EventPublication("LoadMessageBoard", PublicationScope.Global)> _
    Public Event LoadSystemMessage As EventHandler(Of EventArgs)

    ''' <summary>
    ''' Subscribers to this event listen on "LoadSystemMessageBoard" and receive the business area
    ''' string passed to ShowBusinessAreaMessage.
    ''' </summary>
    <EventPublication("LoadSystemMessageBoard", PublicationScope.Global)> _
    Public Event LoadBusinessAreaMessage As EventHandler(Of EventArgs(Of String))

    <EventPublication("RemoveMessageBoard", PublicationScope.Global)> _
    Public Event RemoveMessageBoard As EventHandler(Of EventArgs)

    ''' <summary>
    ''' Carries a ready-made menu item; placing it in the File menu is left to the subscriber.
    ''' </summary>
    <EventPublication("FileMenuUpdate", PublicationScope.Global)> _
    Public Event UpdateFileMenu As EventHandler(Of EventArgs(Of ToolStripMenuItem))

    <EventPublication("BeforeProcess", PublicationScope.Global)> _
    Public Event BeforeProcess As EventHandler(Of EventArgs)

    <EventPublication("AfterProcess", PublicationScope.Global)> _
    Public Event AfterProcess As EventHandler(Of EventArgs)

    <EventPublication("LockMouse", PublicationScope.Global)> _
    Public Event OnLockMouse As EventHandler(Of EventArgs)

    <EventPublication("UnlockMouse", PublicationScope.Global)> _
    Public Event OnUnLockMouse As EventHandler(Of EventArgs)

    <EventPublication("TempUnlockMouse", PublicationScope.Global)> _
    Public Event OnTempUnLockMouse As EventHandler(Of EventArgs)

    <EventPublication("TempRelockMouse", PublicationScope.Global)> _
    Public Event OnTempReLockMouse As EventHandler(Of EventArgs)

    <EventPublication("DenyWriteAccess", PublicationScope.Global)> _
    Public Event DenyWriteAccess As EventHandler(Of EventArgs(Of Boolean))

    <EventPublication("NotifyMe", PublicationScope.Global)> _
    Public Event NotifyMe As EventHandler(Of EventArgs(Of Short))

    ''' <summary>
    ''' Kept so RemoveSaveTask can detach the click handler and take this same button off the
    ''' toolbar; Nothing until AddSaveTask runs.
    ''' </summary>
    Protected _saveButton As ToolStripButton

    ''' <summary>
    ''' Requires WorkItem to be set and a "MainToolbar" UI extension site to exist in it before the
    ''' button is added.
    ''' </summary>
    Protected Sub AddSaveTask(ByVal text As String, ByVal commandName As String)
        _saveButton = New ToolStripButton
        With _saveButton
            .DisplayStyle = ToolStripItemDisplayStyle.Image
            .ImageScaling = ToolStripItemImageScaling.None
            .Image = My.Resources.save
            .ToolTipText = text
        End With

        ' The button and the menu item both route to OnSave, so a toolbar click, a menu click and
        ' Ctrl+S run the same save sequence.
        AddHandler _saveButton.Click, AddressOf OnSave

        WorkItem.UIExtensionSites("MainToolbar").Add(_saveButton)

        Dim menuItem As New ToolStripMenuItem(text)
        ' commandName travels on the Tag for subscribers; text serves as both the tooltip and the
        ' menu caption.
        menuItem.Tag = commandName
        menuItem.ShowShortcutKeys = True
        menuItem.ShortcutKeys = Keys.Control Or Keys.S
        AddHandler menuItem.Click, AddressOf OnSave
        ' Publishing the item, instead of adding it to a menu here, leaves the owner of the File
        ' menu to insert it.
        RaiseEvent UpdateFileMenu(Me, New EventArgs(Of ToolStripMenuItem)(menuItem))
    End Sub

    Protected Sub AddViewUploadUnappliedDataTask(ByVal text As String, ByVal commandName As String, ByVal enable As Boolean)

        ' Caption and Tag are the fixed string also used by the CommandHandler attribute on
        ' OnViewUploadData and by RemoveViewUploadUnappliedDataTask, so the three must stay
        ' identical; only enable comes from the caller.
        Dim menuItem As New ToolStripMenuItem("View/Upload Unapplied Deltas")
        menuItem.Tag = "View/Upload Unapplied Deltas"
        menuItem.Enabled = enable
        menuItem.ShowShortcutKeys = False
        AddHandler menuItem.Click, AddressOf OnViewUploadData
        RaiseEvent UpdateFileMenu(Me, New EventArgs(Of ToolStripMenuItem)(menuItem))
    End Sub

    Protected Sub DenyUserWriteAccess(DenyAccess As Boolean)
        ' The Boolean is forwarded unchanged; True asks subscribers to deny write access.
        RaiseEvent DenyWriteAccess(Me, New EventArgs(Of Boolean)(DenyAccess))
    End Sub

    ''' <summary>
    ''' Closes the view and all embedded objects
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub CloseView()
        ' Bindings are cleared before the workspace closes the view, so bound controls are
        ' detached from their data sources while the view is torn down.
        PrepareToClose()

        ' If this lookup yields Nothing, no workspace is asked to close the view and it stays
        ' open.
        Dim workspace As IWorkspace = Me.WorkItem.Services.Get(Of IWorkspaceLocatorService)().FindContainingWorkspace(Me.WorkItem, Me.View)
        If Not workspace Is Nothing Then
            workspace.Close(Me.View)
        End If
    End Sub

    ''' <summary>
    ''' Exposed method to unbind data sources from view
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub PrepareToClose()
        ' Only the direct children of the Form or UserControl are cleared; controls nested in
        ' panels or group boxes keep their bindings, and any other view type is left untouched.
        If TypeOf Me.View Is Form Then
            Dim UIContainer As Form
            UIContainer = TryCast(Me.View, Form)
            If Not UIContainer Is Nothing Then
                For Each ctl As Control In UIContainer.Controls
                    If ctl.DataBindings.Count > 0 Then
                        ctl.DataBindings.Clear()
                    End If
                Next
            End If
        ElseIf TypeOf Me.View Is UserControl Then
            Dim UIContainer As UserControl
            UIContainer = TryCast(Me.View, UserControl)
            If Not UIContainer Is Nothing Then
                For Each ctl As Control In UIContainer.Controls
                    If ctl.DataBindings.Count > 0 Then
                        ctl.DataBindings.Clear()
                    End If
                Next
            End If
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Standard dispose pattern: the managed cleanup in Dispose(True) runs only from this
        ' explicit call, and finalization is then suppressed.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not _workItem Is Nothing Then
                ' Removing the presenter from the WorkItem's Items lets the container drop its
                ' reference; with no WorkItem injected there is nothing to remove.
                _workItem.Items.Remove(Me)
            End If
        End If
    End Sub

#Region "Command Handlers"

    <CommandHandler("&Save")> _
    Protected Sub OnSave(ByVal sender As Object, ByVal e As EventArgs)
        ' BeforeProcess and the StartSave hook run before the mouse lock, and the Finally block
        ' undoes them in reverse. An exception from StartProcess, StartSave or LockMouse happens
        ' before the Try, so the Finally steps do not run in that case.
        StartProcess()
        StartSave()
        LockMouse()
        ' The base Save returns False, so EndSave sees False unless a derived class overrides
        ' Save, or when Save throws; the exception goes on after AfterProcess.
        Dim isDone As Boolean
        Try
            isDone = Save()
        Finally
            UnLockMouse()
            EndSave(isDone)
            EndProcess()
        End Try
    End Sub

    <CommandHandler("View/Upload Unapplied Deltas")> _
    Protected Sub OnViewUploadData(ByVal sender As Object, ByVal e As EventArgs)
        ' The base ViewUploadUnappliedData does nothing; derived presenters override it to act on
        ' this menu command.
        ViewUploadUnappliedData()
    End Sub

#End Region

    ''' <summary>
    ''' Disables all Command Buttons, saves reference to them.
    ''' </summary>
    ''' <returns>Controls dropped; caller's responsibility to return controls when appropriate.</returns>
    ''' <remarks></remarks>
    Private Function DisableControls() As List(Of Control)
        ' Collects only controls that were enabled before this call, so EnableControls later
        ' re-enables exactly those and leaves already disabled ones alone.
        Dim undoControls As New List(Of Control)

        If TypeOf Me.View Is Form Then
            Dim UIContainer As Form

            UIContainer = TryCast(Me.View, Form)
            ' View must be a Form here; for any other view type the returned list is empty.
            ' Buttons and link labels are disabled directly, while group boxes and panels are
            ' searched through the overload below.
            For Each ctl As Control In UIContainer.Controls

                If TypeOf ctl Is Button OrElse TypeOf ctl Is LinkLabel Then
                    If ctl.Enabled Then
                        undoControls.Add(ctl)
                        ctl.Enabled = False
                    End If
                ElseIf TypeOf ctl Is GroupBox OrElse TypeOf ctl Is Panel Then
                    'Eg, has child controls that can be undone
                    DisableControls(undoControls, ctl)
                End If
            Next
        End If
        Return undoControls
    End Function

    ''' <summary>
    ''' Recursive function, to be called by DisableControls to parse Group and Panel Containers
    ''' </summary>
    ''' <param name="controls">List to add controls to, when dropped</param>
    ''' <param name="containerControl">Group or Panel or container to check for enabled buttons</param>
    ''' <remarks></remarks>
    Private Sub DisableControls(ByVal controls As List(Of Control), ByVal containerControl As Control)
        ' Recurses through any depth of nested GroupBox and Panel containers, appending to the
        ' same list; other container types are not entered.
        For Each ctl As Control In containerControl.Controls
            If TypeOf ctl Is Button OrElse TypeOf ctl Is LinkLabel Then
                If ctl.Enabled Then
                    controls.Add(ctl)
                    ctl.Enabled = False
                End If
            ElseIf TypeOf ctl Is GroupBox OrElse TypeOf ctl Is Panel Then
                DisableControls(controls, ctl)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Enables all control in List(Of Control) passed, clears List
    ''' </summary>
    ''' <param name="controls"></param>
    ''' <remarks></remarks>
    Private Sub EnableControls(ByVal controls As List(Of Control))
        Dim ctl As Control

        For Each ctl In controls
            ctl.Enabled = True
        Next
        ' Clearing the list after re-enabling means a second call with the same list does nothing.
        controls.Clear()
    End Sub

    Protected Sub RemoveSaveTask()
        ' Without a prior AddSaveTask the button is Nothing, and only the menu delete event is
        ' raised.
        If Not _saveButton Is Nothing Then
            RemoveHandler _saveButton.Click, AddressOf OnSave
            Me.WorkItem.UIExtensionSites("MainToolbar").Remove(_saveButton)
        End If
        ' The menu entry is removed by the fixed caption "Save", whatever text was passed to
        ' AddSaveTask.
        RaiseEvent DeleteFileMenu(Me, New EventArgs(Of String)("Save"))
    End Sub

    Protected Sub RemoveViewUploadUnappliedDataTask()
        RaiseEvent DeleteFileMenu(Me, New EventArgs(Of String)(("View/Upload Unapplied Deltas")))
    End Sub

    Protected Overridable Sub NotifyMeOfMyRequest(ByVal index As Short)
        RaiseEvent NotifyMe(Me, New EventArgs(Of Short)(index))
    End Sub

    Protected Overridable Sub RemoveSystemMessage()
        RaiseEvent RemoveMessageBoard(Me, New EventArgs)
    End Sub

    Protected Overridable Sub ShowSystemMessage()
        RaiseEvent LoadSystemMessage(Me, New EventArgs)
    End Sub

    Protected Overridable Sub ShowBusinessAreaMessage(ByVal businessArea As String)
        RaiseEvent LoadBusinessAreaMessage(Me, New EventArgs(Of String)(businessArea))
    End Sub

    Public Property View() As TView
        Get
            Return _view
        End Get
        Set(ByVal value As TView)
            _view = value
            ' Called after the field is stored, so overrides of OnViewSet see the new view through
            ' View.
            OnViewSet()
        End Set
    End Property

    ''' <summary>
    ''' Filled in by the CompositeUI builder when it creates the presenter; the setter stores the
    ''' value without further checks.
    ''' </summary>
    <ServiceDependency()> _
    Public Property WorkItem() As WorkItem
        Get
            Return _workItem
        End Get
        Set(ByVal value As WorkItem)
            _workItem = value
        End Set
    End Property

    Protected Overridable Sub LockMouse()
        RaiseEvent OnLockMouse(Me, New EventArgs)
    End Sub

    Protected Overridable Sub UnLockMouse()
        RaiseEvent OnUnLockMouse(Me, New EventArgs)
    End Sub

    Protected Overridable Sub TempReLockMouse()
        RaiseEvent OnTempReLockMouse(Me, New EventArgs)
    End Sub

    Protected Overridable Sub TempUnLockMouse()
        RaiseEvent OnTempUnLockMouse(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' StartSave, both EndSave overloads, Save and ViewUploadUnappliedData are empty or default
    ''' hooks. OnSave calls StartSave, Save and EndSave(Boolean) in that order, while this class
    ''' never calls the parameterless EndSave.
    ''' </summary>
    Protected Overridable Sub StartSave()
    End Sub

    Protected Overridable Sub EndSave()
        'do nothing. axiliary function for callbacks
    End Sub

    Protected Overridable Sub EndSave(ByVal isDone As Boolean)
        'do nothing. axiliary function for callbacks
    End Sub

    Protected Overridable Sub StartProcess()
        RaiseEvent BeforeProcess(Me, New EventArgs)
    End Sub

    Protected Overridable Sub EndProcess()
        RaiseEvent AfterProcess(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Returning False means OnSave passes an unfinished save to EndSave unless a derived class
    ''' returns True.
    ''' </summary>
    Protected Overridable Function Save() As Boolean
        Return False
    End Function

    Protected Overridable Sub ViewUploadUnappliedData()

    End Sub

    ''' <summary>
    ''' Called by the framework when the view is loaded.
    ''' </summary>
    ''' <remarks>
    ''' When the presenter is created through Dependency Injection, this method will be called by the 
    ''' composite framework if the presenter class implements the <see cref="Microsoft.Practices.CompositeUI.SmartParts.IViewReadyListener"/>
    ''' interface.
    ''' </remarks>
    Public Overridable Sub OnViewReady()

    End Sub

    ''' <summary>
    ''' Overridable method that is called when the presenter's view is set.
    ''' </summary>
    ''' <remarks>
    ''' Override this method in derived classes to add specific handling  
    ''' once the view has been added to the Presenter
    ''' </remarks>
    Protected Overridable Sub OnViewSet()

    End Sub

    Protected Overridable Sub EditCopy()
        ' DetermineActiveControl returns Nothing when the view is not a UserControl or has no
        ' focused control; no Case matches Nothing, so the copy does nothing.
        Dim ctl = Me.DetermineActiveControl()
        Select Case True
            Case TypeOf ctl Is TextBox
                DirectCast(ctl, TextBox).Copy()
            Case TypeOf ctl Is MaskedTextBox
                DirectCast(ctl, MaskedTextBox).Copy()
            Case TypeOf ctl Is RichTextBox
                Dim rtb As RichTextBox = CType(ctl, RichTextBox)
                If rtb.SelectionLength > 0 Then
                    ' For a RichTextBox only the selected plain text goes to the clipboard, and an
                    ' empty selection leaves the clipboard unchanged.
                    Clipboard.SetDataObject(rtb.SelectedText)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns the type of the data member behind the active control's first binding, or Nothing
    ''' when the control is Nothing, has no bindings, is bound through something other than a
    ''' CurrencyManager, or that manager has no rows.
    ''' </summary>
    Protected Function PastingControlsBoundPropertyType() As Type
        Dim ctl = Me.DetermineActiveControl()
        Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(ctl)
        For Each prop As PropertyDescriptor In properties
        Next

        Dim propType As Type = Nothing
        Dim manager As CurrencyManager

        Dim viewForm As Form = Nothing
        If TypeOf Me.View Is Form Then
            viewForm = TryCast(Me.View, Form)
        End If
        If Not viewForm Is Nothing Then
            Select Case True
                Case TypeOf ctl Is DataGridViewTextBoxEditingControl
            End Select
        End If
        If ctl IsNot Nothing AndAlso ctl.DataBindings.Count > 0 Then
            Dim bindingManager As BindingManagerBase = ctl.DataBindings(0).BindingManagerBase
            If TypeOf bindingManager Is CurrencyManager Then
                manager = CType(bindingManager, CurrencyManager)
                If manager.Count > 0 Then
                    With ctl.DataBindings(0).BindingMemberInfo
                        Dim currencyManagerPropertyName As String = .BindingMember
                        ' Find is called with ignoreCase True, so BindingMember "amount" matches
                        ' an item property "Amount"; a name with no matching property leaves
                        ' propType Nothing.
                        Dim pd As PropertyDescriptor = manager.GetItemProperties.Find(currencyManagerPropertyName, True)
                        If Not pd Is Nothing Then
                            propType = pd.PropertyType
                        End If
                    End With
                End If
            End If
        End If
        Return propType
    End Function

    Protected Sub EditPaste()
        ' The parameterless paste always checks the text against the bound property's type.
        Me.EditPaste(True)
    End Sub

    ''' <summary>
    ''' Returns False when text is not a decimal, or when additionalCheck is 1 and text contains a
    ''' dot. For example, "12.5" passes with 0 but fails with 1, while "12" passes both; Nothing
    ''' fails TryParse, so Contains is never reached with Nothing.
    ''' </summary>
    Private Function ParseDecimal(ByVal text As String, ByVal additionalCheck As Byte) As Boolean
        Dim result = True
        Dim decOut As Decimal
        If Not Decimal.TryParse(text, decOut) Then
            result = False
        ElseIf additionalCheck = 1 AndAlso text.Contains(".") Then
            result = False
        End If
        Return result
    End Function

    Protected Overridable Sub EditPaste(ByVal valueType As Type, ByVal additionalCheck As Byte)
        ' valueType comes from the caller instead of from bindings; types other than Decimal,
        ' Integer, Short, Byte and Long, including their Nullable forms, match no Case and paste
        ' unchecked.
        Dim result = True
        Dim ctl = Me.DetermineActiveControl()
        Dim iDataObj As IDataObject = Clipboard.GetDataObject
        ' Nothing when the clipboard holds no text, and every TryParse then fails, so a checked
        ' type aborts the paste. Likewise valueType Byte with text "300" fails, and nothing is
        ' pasted.
        Dim textData As String = DirectCast(iDataObj.GetData(DataFormats.Text), String)
        Select Case True
            Case valueType Is GetType(Decimal)
                result = Me.ParseDecimal(textData, additionalCheck)
            Case valueType Is GetType(Integer)
                Dim val As Integer
                If Not Integer.TryParse(textData, val) Then
                    result = False
                End If
            Case valueType Is GetType(Short)
                Dim val As Short
                If Not Short.TryParse(textData, val) Then
                    result = False
                End If
            Case valueType Is GetType(Byte)
                Dim val As Byte
                If Not Byte.TryParse(textData, val) Then
                    result = False
                End If
            Case valueType Is GetType(Long)
                Dim val As Long
                If Not Long.TryParse(textData, val) Then
                    result = False
                End If
        End Select
        If Not result Then Return
        Select Case True
            Case TypeOf ctl Is TextBox
                CType(ctl, TextBox).Paste()
            Case TypeOf ctl Is MaskedTextBox
                CType(ctl, MaskedTextBox).Paste()
            Case TypeOf ctl Is RichTextBox
                Dim rtb As RichTextBox = CType(ctl, RichTextBox)
                If (iDataObj.GetDataPresent(DataFormats.Text) OrElse iDataObj.GetDataPresent(DataFormats.Rtf)) Then
                    If Not rtb.ReadOnly Then
                        ' The RichTextBox path rebuilds the text by hand: the part before the
                        ' selection, then the clipboard text, then the part after it. For "abcdef"
                        ' with SelectionStart 2, SelectionLength 2 and clipboard "XY", the result
                        ' is "abXYef".
                        Dim firstText As String = rtb.Text.Substring(0, rtb.SelectionStart)
                        Dim lastText As String = rtb.Text.Substring(rtb.SelectionStart + rtb.SelectionLength)
                        textData = firstText + textData + lastText
                        ' A result of MaxLength characters or more is cut to MaxLength, so with
                        ' MaxLength 5 "abXYef" becomes "abXYe"; the whole Text is replaced either
                        ' way.
                        If textData.Length < rtb.MaxLength Then
                            rtb.Text = textData
                        Else
                            rtb.Text = textData.Substring(0, rtb.MaxLength)
                        End If
                    End If
                End If
        End Select
    End Sub

    Protected Overridable Sub EditPaste(ByVal valueType As Type)
        ' Byte 0 turns off the dot rejection in ParseDecimal.
        Me.EditPaste(valueType, CByte(0))
    End Sub

    Protected Overridable Sub EditPaste(ByVal typeCheck As Boolean)
        Dim ctl = Me.DetermineActiveControl()
        Dim valid As Boolean = True

        Dim iDataObj As IDataObject = Clipboard.GetDataObject
        Dim textData As String = DirectCast(iDataObj.GetData(DataFormats.Text), String)
        If typeCheck Then
            ' Nullable forms are accepted here because bound properties may be Nullable. Byte, any
            ' type not listed, and Nothing when there is no usable binding skip validation and
            ' paste as is.
            Dim propType = Me.PastingControlsBoundPropertyType
            Select Case True
                Case propType Is GetType(Decimal) OrElse propType Is GetType(Decimal?)
                    Dim val As Decimal
                    If Not Decimal.TryParse(textData, val) Then valid = False
                Case propType Is GetType(Integer) OrElse propType Is GetType(Integer?)
                    Dim val As Integer
                    If Not Integer.TryParse(textData, val) Then valid = False
                Case propType Is GetType(Short) OrElse propType Is GetType(Short?)
                    Dim val As Short
                    If Not Short.TryParse(textData, val) Then valid = False
                Case propType Is GetType(Long) OrElse propType Is GetType(Long?)
                    Dim val As Long
                    If Not Long.TryParse(textData, val) Then valid = False
            End Select
        End If
        ' Invalid text only stops the paste; no message is shown.
        If Not valid Then Return
        Select Case True
            Case TypeOf ctl Is TextBox
                CType(ctl, TextBox).Paste()
            Case TypeOf ctl Is MaskedTextBox
                CType(ctl, MaskedTextBox).Paste()
            Case TypeOf ctl Is RichTextBox
                Dim rtb As RichTextBox = CType(ctl, RichTextBox)
                If (iDataObj.GetDataPresent(DataFormats.Text) OrElse iDataObj.GetDataPresent(DataFormats.Rtf)) Then
                    If Not rtb.ReadOnly Then
                        Dim firstText As String = rtb.Text.Substring(0, rtb.SelectionStart)
                        Dim lastText As String = rtb.Text.Substring(rtb.SelectionStart + rtb.SelectionLength)
                        textData = firstText + textData + lastText
                        If textData.Length < rtb.MaxLength Then
                            rtb.Text = textData
                        Else
                            rtb.Text = textData.Substring(0, rtb.MaxLength)
                        End If

                    End If
                End If
        End Select
    End Sub

    Protected Overridable Sub EditCut()
        Dim ctl = Me.DetermineActiveControl()
        Select Case True
            Case TypeOf ctl Is TextBox
                DirectCast(ctl, TextBox).Cut()
            Case TypeOf ctl Is MaskedTextBox
                DirectCast(ctl, MaskedTextBox).Cut()
            Case TypeOf ctl Is RichTextBox
                Dim rtb As RichTextBox = CType(ctl, RichTextBox)
                If rtb.SelectionLength > 0 Then
                    ' The clipboard gets the plain selected text, and the rest is rebuilt as in
                    ' EditPaste, so "abcdef" with SelectionStart 2 and SelectionLength 2 becomes
                    ' "abef".
                    Clipboard.SetDataObject(rtb.SelectedText)
                    Dim firstText As String = rtb.Text.Substring(0, rtb.SelectionStart)
                    Dim lastText As String = rtb.Text.Substring(rtb.SelectionStart + rtb.SelectionLength)
                    ' The selection reaches the clipboard either way, but the text is removed only
                    ' while the box is enabled and not read only.
                    If rtb.Enabled AndAlso Not rtb.ReadOnly Then rtb.Text = firstText + lastText
                End If
        End Select
    End Sub

    Protected Function DetermineActiveControl() As Control
        ' A view that is a Form rather than a UserControl makes TryCast give Nothing, and the loop
        ' is skipped.
        Dim activeControl As Control = TryCast(Me.View, UserControl)
        While TypeOf activeControl Is ContainerControl
            ' Descends through nested container controls via each one's ActiveControl until it
            ' reaches a control that is not a container; when a container has no focused child,
            ' ActiveControl is Nothing and the loop ends returning Nothing.
            activeControl = DirectCast(activeControl, ContainerControl).ActiveControl
        End While
        Return activeControl
    End Function

End Class

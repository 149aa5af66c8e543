' Connects the shell's menus, toolbar and status bar to the business-area modules through
' Composite UI event-broker topics. Switching areas takes two steps. First, a PreRequest
' subscriber answers through its Boolean argument, after raising CloseYourView so the open module
' can refuse to close. Then the matching Request subscriber raises the Before and Load events,
' records the area code in _currentBusinessArea and sets _loadedModule again. Other subscribers
' build, fill and remove the Edit, View, Printouts and Card Activities menus, registering them as
' UI extension sites that other code fills by name. Menu clicks and command handlers become
' further global publications or modal dialogs.
#Region "Using statements"

Imports System.Windows.Forms
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.Commands
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.Infrastructure.Interface

#End Region

Partial Public Class ShellLayoutViewPresenter
    Inherits Presenter(Of ShellLayoutView)

#Region "EventPublications"

    ''' <summary>
    ''' Every publication in this region uses global scope, so subscribers in any WorkItem receive
    ''' it. Subscribers bind to the topic string in the attribute, not to the VB event name, so the
    ''' two can differ.
    ''' </summary>
    <EventPublication("StopMonitorBroadcastMessage", PublicationScope.Global)> _
    Public Event StopMonitorBroadCastMessage As EventHandler(Of EventArgs)

    ''' <summary>
    '''     Requests the parent view to close
    ''' </summary>
    <EventPublication("Close", PublicationScope.Global)> _
    Public Event CloseApplication As EventHandler(Of EventArgs(Of Boolean))

    ''' <summary>
    '''     Request the current view to close
    ''' </summary>
    <EventPublication("CloseYourView", PublicationScope.Global)> _
    Public Event CloseYourView As EventHandler(Of EventArgs(Of Boolean))

    <EventPublication("CloseScheduler", PublicationScope.Global)> _
    Public Event CloseScheduler As EventHandler(Of EventArgs(Of Boolean))

    ''' <summary>
    '''     Request Scheduler Screen to be loaded
    ''' </summary>
    <EventPublication("LoadScheduler", PublicationScope.Global)> _
    Public Event LoadScheduler As EventHandler(Of EventArgs)

    ''' <summary>
    '''     Request Management Screen to be loaded
    ''' </summary>
    <EventPublication("LoadFM", PublicationScope.Global)> _
    Public Event LoadFM As EventHandler(Of EventArgs)

    ''' <summary>
    '''     Request System Admin Screen to be loaded
    ''' </summary>
    <EventPublication("LoadSA", PublicationScope.Global)> _
    Public Event LoadSA As EventHandler(Of EventArgs)

    ''' <summary>
    '''     Request Customer Service Screen to be loaded
    ''' </summary>
    <EventPublication("LoadCS", PublicationScope.Global)> _
    Public Event LoadCS As EventHandler(Of EventArgs)

    ''' <summary>
    '''     Request Vendor Management Screen to be loaded
    ''' </summary>
    <EventPublication("LoadVM", PublicationScope.Global)> _
    Public Event LoadVM As EventHandler(Of EventArgs)

    ''' <summary>
    '''     Request Operations Screen to be loaded
    ''' </summary>
    <EventPublication("LoadOP", PublicationScope.Global)> _
    Public Event LoadOP As EventHandler(Of EventArgs)

    ''' <summary>
    '''     Request Reports Screen to be loaded
    ''' </summary>
    <EventPublication("LoadReport", PublicationScope.Global)> _
    Public Event LoadReport As EventHandler(Of EventArgs)

    ''' <summary>
    '''     Request Finance Screen to be loaded
    ''' </summary>
    <EventPublication("LoadFN", PublicationScope.Global)> _
    Public Event LoadFN As EventHandler(Of EventArgs)

    ''' <summary>
    '''     Change clinic
    ''' </summary>
    <EventPublication("ClinicChanged", PublicationScope.Global)> _
    Public Event ClinicChanged As EventHandler(Of EventArgs(Of String))

    ''' <summary>
    '''     Card Activity
    ''' </summary>
    <EventPublication("CardBenefitInquiry", PublicationScope.Global)> _
    Public Event CardBenefitInquiry As EventHandler(Of EventArgs)
    ''' <summary>
    ''' The topic string here is spelled differently from the event name, and subscribers must use
    ''' the string exactly as written in the attribute.
    ''' </summary>
    <EventPublication("CardBenefitInquiryOnine", PublicationScope.Global)> _
    Public Event CardBenefitInquiryOnline As EventHandler(Of EventArgs)

    <EventPublication("CardBalanceCorrection", PublicationScope.Global)> _
    Public Event CardBalanceCorrection As EventHandler(Of EventArgs)
    <EventPublication("CardBalanceCorrectionOnline", PublicationScope.Global)> _
    Public Event CardBalanceCorrectionOnline As EventHandler(Of EventArgs)
    <EventPublication("CardChangePINOnline", PublicationScope.Global)> _
    Public Event CardChangePINOnline As EventHandler(Of EventArgs)

    <EventPublication("CardDiagnostics", PublicationScope.Global)> _
    Public Event CardDiagnostics As EventHandler(Of EventArgs)

    <EventPublication("CardForgottenPIN", PublicationScope.Global)> _
    Public Event CardForgottenPIN As EventHandler(Of EventArgs)

    <EventPublication("CardPrintBenefits", PublicationScope.Global)> _
    Public Event CardPrintBenefits As EventHandler(Of EventArgs)
    <EventPublication("CardPrintBenefitsOnline", PublicationScope.Global)> _
    Public Event CardPrintBenefitsOnline As EventHandler(Of EventArgs)

    <EventPublication("CardTerminalCheck", PublicationScope.Global)> _
    Public Event CardTerminalCheck As EventHandler(Of EventArgs)

    <EventPublication("CardUnlock", PublicationScope.Global)> _
    Public Event CardUnlock As EventHandler(Of EventArgs)
    <EventPublication("CardUnlockOnline", PublicationScope.Global)> _
    Public Event CardUnlockOnline As EventHandler(Of EventArgs)

    <EventPublication("CardReset", PublicationScope.Global)> _
    Public Event CardReset As EventHandler(Of EventArgs)

    ''' <summary>
    ''' Each OnBeforeLoad event is raised by its Request handler just before the area code is
    ''' recorded and the matching Load event fires.
    ''' </summary>
    <EventPublication("BeforeLoadCS", PublicationScope.Global)> _
    Public Event OnBeforeLoadCS As EventHandler(Of EventArgs)
    <EventPublication("BeforeLoadVM", PublicationScope.Global)> _
    Public Event OnBeforeLoadVM As EventHandler(Of EventArgs)
    <EventPublication("BeforeLoadFM", PublicationScope.Global)> _
    Public Event OnBeforeLoadFM As EventHandler(Of EventArgs)
    <EventPublication("BeforeLoadFN", PublicationScope.Global)> _
    Public Event OnBeforeLoadFN As EventHandler(Of EventArgs)
    <EventPublication("BeforeLoadOP", PublicationScope.Global)> _
    Public Event OnBeforeLoadOP As EventHandler(Of EventArgs)
    <EventPublication("BeforeLoadSA", PublicationScope.Global)> _
    Public Event OnBeforeLoadSA As EventHandler(Of EventArgs)
    <EventPublication("BeforeLoadReports", PublicationScope.Global)> _
    Public Event OnBeforeLoadReports As EventHandler(Of EventArgs)

    <EventPublication("BeforeLoadScheduler", PublicationScope.Global)> _
    Public Event OnBeforeLoadScheduler As EventHandler(Of EventArgs)

    ''' <summary>
    ''' Raised first by every Request handler except RequestCS, ahead of that handler's OnBeforeLoad
    ''' event.
    ''' </summary>
    <EventPublication("CloseFamilyAlerts", PublicationScope.Global)> _
    Public Event CloseFamilyAlerts As EventHandler(Of EventArgs)

    ''' <summary>
    ''' Raised with a payload of True before the gated card actions. Any subscriber that sets Data
    ''' to False cancels the action, because the On card handlers read the value after the raise
    ''' returns.
    ''' </summary>
    <EventPublication("BeforeCardActivities", PublicationScope.Global)> _
    Public Event BeforeCardActivities As EventHandler(Of EventArgs(Of Boolean))

#End Region

#Region "Data"

    ''' <summary>
    ''' The menu fields hold menus built here so that later events can fill or remove them. Each one
    ''' is Nothing until the event that creates it has run.
    ''' </summary>
    Private _helpMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Set in OnViewSet to the first main-menu item. OnremoveMenuFromFileMenu searches its
    ''' drop-down, so that search needs OnViewSet to have run.
    ''' </summary>
    Private _fileMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Also works as the guard in OnAddEditMenu: while it is non-Nothing, a repeated MainMenuEdit
    ''' event adds nothing. OnDeleteEditMenu resets it so the menu can be rebuilt.
    ''' </summary>
    Private _editMenuItem As ToolStripMenuItem
    Private _viewMenuItem As ToolStripMenuItem
    Private _printMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Read back from main-menu index 5 when the Card Activities menu is created; the item builders
    ''' insert into it by index, and OnDeleteCardActivityMenu clears it.
    ''' </summary>
    Private _cardActivityMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Code of the area last requested: "SCHD", "CS", "FM", "SA", "VM", "OP", "REP" or "FN". It
    ''' starts as Nothing, so the first PreRequest never matches it. It chooses the help page and
    ''' the module reloaded when a clinic change is cancelled.
    ''' </summary>
    Private _currentBusinessArea As String
    ''' <summary>
    ''' True while no area switch is in progress. PreRequestNewBusinessArea clears it once the open
    ''' view agrees to close, and each Request handler sets it again after its Load event. Any
    ''' PreRequest that arrives in between is answered False.
    ''' </summary>
    Private _loadedModule As Boolean = True

#End Region

#Region "Event Subscriptions"

    ''' <summary>
    '''     Opens/Activates new family, currently used by scheduler.
    ''' </summary>
    ''' <param name="sender"> </param>
    ''' <param name="e"></param>
    <EventSubscription("OpenFamilyFromScheduler", ThreadOption.UserInterface)> _
    Public Sub OpenFamilyEvent(ByVal sender As Object, ByVal e As EventArgs(Of String))
        ' Forwards straight to OutlookBarInvokeClick, so the string payload is treated like an
        ' OutlookBar button request.
        OutlookBarInvokeClick(sender, e)
    End Sub

    ''' <summary>
    '''     Handle the event fired by the OutlookBar when a button is clicked.
    ''' </summary>
    ''' <param name="sender"> </param>
    ''' <param name="e"></param>
    <EventSubscription("OutlookBarInvokeClick", ThreadOption.UserInterface)> _
    Public Sub OutlookBarInvokeClick(ByVal sender As Object, ByVal e As EventArgs(Of String))
        ' The string payload goes unchanged to the view's OutlookBar, which performs the click.
        View.OutlookBar.DoClick(e.Data)
    End Sub

    <EventSubscription("StatusUpdate", ThreadOption.UserInterface)> _
    Public Sub StatusUpdateHandle(ByVal sender As Object, ByVal e As EventArgs(Of String))
        ' Replaces the status text without touching the mouse lock.
        View.SetStatusLabel(e.Data)
    End Sub
    <EventSubscription("StatusUpdateWithLock", ThreadOption.UserInterface)> _
    Public Sub StatusUpdateWithLock(ByVal sender As Object, ByVal e As EventArgs(Of String, Boolean))
        ' When Second is True, the mouse is locked before the text is shown. When it is False, the
        ' text is set first and the lock is released afterwards.
        If e.Second = True Then
            'Lock Mouse
            Me.LockMouse()
            View.SetStatusLabel(e.First)
        Else
            View.SetStatusLabel(e.First)
            'Release Mouse
            Me.UnLockMouse()
        End If

    End Sub


    <EventSubscription("PreRequestScheduler", ThreadOption.UserInterface)> _
    Public Sub PreRequestScheduler(ByVal sender As Object, ByVal e As SCSFContrib.CompositeUI.WinForms.Workspaces.EventArgs(Of Boolean))
        Try
            ' Each PreRequest handler passes its own area code. That code must equal the one its
            ' Request handler stores in _currentBusinessArea, or the already-viewing check never
            ' matches.
            PreRequestNewBusinessArea("SCHD", e) 'Check to make sure the user is not already viewing Scheduler
        Catch ex As Exception
            LogError(ex)
            ' After logging, the exception is rethrown so that it still reaches the publisher's
            ' side of the event broker.
            Throw
        End Try
    End Sub


    <EventSubscription("PreRequestCS", ThreadOption.UserInterface)> _
    Public Sub PreRequestCS(ByVal sender As Object, ByVal e As SCSFContrib.CompositeUI.WinForms.Workspaces.EventArgs(Of Boolean))
        Try
            PreRequestNewBusinessArea("CS", e) 'Check to make sure the user is not already viewing Customer Service
        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub

    <EventSubscription("PreRequestFM", ThreadOption.UserInterface)> _
    Public Sub PreRequestFM(ByVal sender As Object, ByVal e As SCSFContrib.CompositeUI.WinForms.Workspaces.EventArgs(Of Boolean))
        Try
            PreRequestNewBusinessArea("FM", e) 'Check to make sure the user is not already viewing Management
        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub

    <EventSubscription("PreRequestSA", ThreadOption.UserInterface)> _
    Public Sub PreRequestSA(ByVal sender As Object, ByVal e As SCSFContrib.CompositeUI.WinForms.Workspaces.EventArgs(Of Boolean))
        Try
            PreRequestNewBusinessArea("SA", e) 'Check to make sure the user is not already viewing System Admin
        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub

    <EventSubscription("PreRequestVM", ThreadOption.UserInterface)> _
    Public Sub PreRequestVM(ByVal sender As Object, ByVal e As SCSFContrib.CompositeUI.WinForms.Workspaces.EventArgs(Of Boolean))
        Try
            PreRequestNewBusinessArea("VM", e) 'Check to make sure the user is not already viewing Vendor Management
        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub

    <EventSubscription("PreRequestOP", ThreadOption.UserInterface)> _
    Public Sub PreRequestOP(ByVal sender As Object, ByVal e As SCSFContrib.CompositeUI.WinForms.Workspaces.EventArgs(Of Boolean))
        Try
            PreRequestNewBusinessArea("OP", e) 'Check to make sure the user is not already viewing operations
        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub

    <EventSubscription("PreRequestReport", ThreadOption.UserInterface)> _
    Public Sub PreRequestReport(ByVal sender As Object, ByVal e As SCSFContrib.CompositeUI.WinForms.Workspaces.EventArgs(Of Boolean))
        Try
            ' Reports use the code "REP", the same code RequestReport stores and
            ' SetHelpFileContent maps.
            PreRequestNewBusinessArea("REP", e) 'Check to make sure the user is not already viewing reports
        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub

    <EventSubscription("PreRequestFN", ThreadOption.UserInterface)> _
    Public Sub PreRequestFN(ByVal sender As Object, ByVal e As SCSFContrib.CompositeUI.WinForms.Workspaces.EventArgs(Of Boolean))
        Try
            PreRequestNewBusinessArea("FN", e) 'Check to make sure the user is not already viewing Finance
        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub

    <EventSubscription("RequestScheduler", ThreadOption.UserInterface)> _
    Public Sub RequestScheduler(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Order within each Request handler: alerts closed, OnBeforeLoad raised, area code
            ' stored, Load raised, guard set again, help page updated.
            RaiseEvent CloseFamilyAlerts(Me, New EventArgs)
            RaiseEvent OnBeforeLoadScheduler(Me, New EventArgs)
            ' The code is stored before LoadScheduler is raised. If a Load subscriber throws,
            ' _currentBusinessArea already holds "SCHD" while _loadedModule stays False, and the
            ' catch logs and rethrows.
            _currentBusinessArea = "SCHD"
            RaiseEvent LoadScheduler(Me, New EventArgs)
            ' Sets again the guard that PreRequestNewBusinessArea cleared, so the next area
            ' request can be considered.
            _loadedModule = True
            ' Must come after the area code is stored, because the help page is chosen from
            ' _currentBusinessArea.
            SetHelpFileContent()
        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub

    <EventSubscription("RequestCS", ThreadOption.UserInterface)> _
    Public Sub RequestCS(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Unlike every other Request handler, RequestCS goes straight to OnBeforeLoadCS
            ' without raising CloseFamilyAlerts.
            RaiseEvent OnBeforeLoadCS(Me, New EventArgs)
            _currentBusinessArea = "CS"
            RaiseEvent LoadCS(Me, New EventArgs)
            _loadedModule = True
            SetHelpFileContent()

        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub

    <EventSubscription("RequestFM", ThreadOption.UserInterface)> _
    Public Sub RequestFM(ByVal sender As Object, ByVal e As EventArgs)
        Try
            RaiseEvent CloseFamilyAlerts(Me, New EventArgs)
            RaiseEvent OnBeforeLoadFM(Me, New EventArgs)
            _currentBusinessArea = "FM"
            RaiseEvent LoadFM(Me, New EventArgs)
            _loadedModule = True
            SetHelpFileContent()
        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub

    <EventSubscription("RequestSA", ThreadOption.UserInterface)> _
    Public Sub RequestSA(ByVal sender As Object, ByVal e As EventArgs)
        Try
            RaiseEvent CloseFamilyAlerts(Me, New EventArgs)
            RaiseEvent OnBeforeLoadSA(Me, New EventArgs)
            _currentBusinessArea = "SA"
            RaiseEvent LoadSA(Me, New EventArgs)
            _loadedModule = True
            SetHelpFileContent()
        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub

    <EventSubscription("RequestVM", ThreadOption.UserInterface)> _
    Public Sub RequestVM(ByVal sender As Object, ByVal e As EventArgs)
        Try
            RaiseEvent CloseFamilyAlerts(Me, New EventArgs)
            RaiseEvent OnBeforeLoadVM(Me, New EventArgs)
            _currentBusinessArea = "VM"
            RaiseEvent LoadVM(Me, New EventArgs)
            _loadedModule = True
            SetHelpFileContent()
        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub

    <EventSubscription("RequestOP", ThreadOption.UserInterface)> _
    Public Sub RequestOP(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' OP is the only area loaded under a mouse lock. The Finally releases the lock even
            ' when a subscriber throws.
            Me.LockMouse()
            RaiseEvent CloseFamilyAlerts(Me, New EventArgs)
            RaiseEvent OnBeforeLoadOP(Me, New EventArgs)
            _currentBusinessArea = "OP"
            RaiseEvent LoadOP(Me, New EventArgs)
            _loadedModule = True
            SetHelpFileContent()
        Catch ex As Exception
            LogError(ex)
            Throw
        Finally
            Me.UnLockMouse()
        End Try
    End Sub

    <EventSubscription("RequestReport", ThreadOption.UserInterface)> _
    Public Sub RequestReport(ByVal sender As Object, ByVal e As EventArgs)
        Try
            RaiseEvent CloseFamilyAlerts(Me, New EventArgs)
            RaiseEvent OnBeforeLoadReports(Me, New EventArgs)
            _currentBusinessArea = "REP"
            RaiseEvent LoadReport(Me, New EventArgs)
            _loadedModule = True
            SetHelpFileContent()
        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub

    <EventSubscription("RequestFN", ThreadOption.UserInterface)> _
    Public Sub RequestFN(ByVal sender As Object, ByVal e As EventArgs)
        Try
            RaiseEvent CloseFamilyAlerts(Me, New EventArgs)
            RaiseEvent OnBeforeLoadFN(Me, New EventArgs)
            _currentBusinessArea = "FN"
            RaiseEvent LoadFN(Me, New EventArgs)
            _loadedModule = True
            SetHelpFileContent()
        Catch ex As Exception
            LogError(ex)
            Throw
        End Try
    End Sub


    <EventSubscription("FileMenuUpdate", ThreadOption.UserInterface)> _
    Public Sub OnUpdateFileMenu(ByVal sender As Object, ByVal e As EventArgs(Of ToolStripMenuItem))
        ' Adds through the File_DropDown site, which OnViewSet anchored on a hidden separator at
        ' the top of the File menu.
        WorkItem.UIExtensionSites("File_DropDown").Add(Of ToolStripMenuItem)(e.Data)
    End Sub

    <EventSubscription("PrintMenuUpdate", ThreadOption.UserInterface)> _
    Public Sub OnUpdatePrintMenu(ByVal sender As Object, ByVal e As EventArgs(Of ToolStripMenuItem))
        Dim item As ToolStripMenuItem = e.Data
        ' Printout items that arrive before MainMenuPrintout has created the Printouts menu are
        ' dropped without notice.
        If _printMenuItem IsNot Nothing Then
            _printMenuItem.DropDownItems.Add(item)
        End If
    End Sub

    <EventSubscription("ViewMenuUpdate", ThreadOption.UserInterface)> _
    Public Sub OnUpdateViewMenu(ByVal sender As Object, ByVal e As EventArgs(Of ToolStripMenuItem))
        Dim item As ToolStripMenuItem = e.Data
        ' View items that arrive before MainMenuView has run are dropped in the same way.
        If _viewMenuItem IsNot Nothing Then
            _viewMenuItem.DropDownItems.Add(item)
        End If
    End Sub

    <EventSubscription("MainMenuEdit", ThreadOption.UserInterface)> _
    Public Sub OnAddEditMenu(ByVal sender As Object, ByVal e As EventArgs(Of String))
        ' The whole Edit menu is built only once. Later MainMenuEdit events do nothing until
        ' OnDeleteEditMenu sets the field back to Nothing.
        If _editMenuItem Is Nothing Then
            _editMenuItem = New ToolStripMenuItem("&Edit")
            ' Index 1 puts Edit right after the first item, which is File, and ahead of the hidden
            ' placeholder that OnViewSet inserted there. On an empty strip, Insert(1) would be out
            ' of range, so the item is appended instead.
            If View.MainMenuStrip.Items.Count = 0 Then
                View.MainMenuStrip.Items.Add(_editMenuItem)
            Else
                View.MainMenuStrip.Items.Insert(1, _editMenuItem)
            End If
            ' Any earlier registration under the same name is removed before registering, so
            ' repeated builds rebind the site to the new menu.
            If WorkItem.UIExtensionSites.Contains("Edit_DropDown") Then
                WorkItem.UIExtensionSites.UnregisterSite("Edit_DropDown")
            End If
            WorkItem.UIExtensionSites.RegisterSite("Edit_DropDown", _editMenuItem)

            ' Add the cut/copy/paste menu 
            Dim cutMenuItem As New ToolStripMenuItem("Cu&t")
            ' SetDenyWriteAccess matches the Tag, not the caption. Items tagged "Cu&t" and
            ' "&Paste" are therefore disabled under DenyWriteAccess, while "&Copy" stays enabled.
            cutMenuItem.Tag = "Cu&t"
            cutMenuItem.ShowShortcutKeys = True
            cutMenuItem.ShortcutKeys = Keys.Control Or Keys.X
            AddHandler cutMenuItem.Click, AddressOf OnCut
            _editMenuItem.DropDownItems.Insert(0, cutMenuItem)
            If WorkItem.UIExtensionSites.Contains("Cut_Dropdown") Then
                WorkItem.UIExtensionSites.UnregisterSite("Cut_Dropdown")
            End If
            ' The Cut, Copy and Paste sites are all registered on the same drop-down collection,
            ' so items added through any of them land in the Edit drop-down.
            WorkItem.UIExtensionSites.RegisterSite("Cut_Dropdown", _editMenuItem.DropDownItems)
            Dim copyMenuItem As New ToolStripMenuItem("&Copy")
            copyMenuItem.Tag = "&Copy"
            copyMenuItem.ShowShortcutKeys = True
            copyMenuItem.ShortcutKeys = Keys.Control Or Keys.C
            AddHandler copyMenuItem.Click, AddressOf OnCopy
            _editMenuItem.DropDownItems.Insert(1, copyMenuItem)
            If WorkItem.UIExtensionSites.Contains("Copy_Dropdown") Then
                WorkItem.UIExtensionSites.UnregisterSite("Copy_Dropdown")
            End If
            WorkItem.UIExtensionSites.RegisterSite("Copy_Dropdown", _editMenuItem.DropDownItems)
            Dim pasteMenuItem As New ToolStripMenuItem("&Paste")
            pasteMenuItem.Tag = "&Paste"
            pasteMenuItem.ShowShortcutKeys = True
            pasteMenuItem.ShortcutKeys = Keys.Control Or Keys.V
            AddHandler pasteMenuItem.Click, AddressOf OnPaste
            _editMenuItem.DropDownItems.Insert(2, pasteMenuItem)

            ' A second Paste entry bound to Shift+Insert has the same caption, tag and OnPaste
            ' handler, so DenyWriteAccess enables and disables both together.
            Dim pasteTextMenuItem As New ToolStripMenuItem("&Paste")
            pasteTextMenuItem.Tag = "&Paste"
            pasteTextMenuItem.ShowShortcutKeys = True
            pasteTextMenuItem.ShortcutKeys = Keys.Shift Or Keys.Insert
            AddHandler pasteTextMenuItem.Click, AddressOf OnPaste
            _editMenuItem.DropDownItems.Insert(3, pasteTextMenuItem)
            If WorkItem.UIExtensionSites.Contains("Paste_Dropdown") Then
                WorkItem.UIExtensionSites.UnregisterSite("Paste_Dropdown")
            End If
            WorkItem.UIExtensionSites.RegisterSite("Paste_Dropdown", _editMenuItem.DropDownItems)
        End If
    End Sub

    <EventSubscription("MainMenuCAct", ThreadOption.UserInterface)> _
    Public Sub OnAddCardActivityMenu(ByVal sender As Object, ByVal e As EventArgs(Of String, String, String, String, String))
        ' The five flags are positional: First balance correction, Second unlock PIN, Third
        ' benefit inquiry, Fourth print benefits, Fifth change PIN. A flag that is blank,
        ' whitespace or "0" leaves its item disabled with no Click handler; any other value
        ' enables and wires it.
        Dim enableEBalanceCorrection As String = e.First
        Dim enableUnlockPIN As String = e.Second
        Dim enableBenefitInquiry As String = e.Third
        Dim enablePrintBenefits As String = e.Fourth
        Dim enableChangePIN As String = e.Fifth
        Dim CActMenuItem As New ToolStripMenuItem("Card Activitie&s")
        ' Inserting at index 5 assumes the main menu already holds at least five items. The item
        ' is then read back from that index into _cardActivityMenuItem.
        View.MainMenuStrip.Items.Insert(5, CActMenuItem)
        _cardActivityMenuItem = View.MainMenuStrip.Items(5)
        If WorkItem.UIExtensionSites.Contains("CardActivity_DropDown") Then
            WorkItem.UIExtensionSites.UnregisterSite("CardActivity_DropDown")
        End If
        WorkItem.UIExtensionSites.RegisterSite("CardActivity_DropDown", CActMenuItem)

        Dim sysParamService As SystemParameterController.Interface.Services.ISystemParameterService = WorkItem.Services.Get(Of SystemParameterController.Interface.Services.ISystemParameterService)()

        ' Three system parameters choose the layout. The delivery method picks the online or
        ' offline set; the host and the state flag together decide whether Change PIN appears.
        Dim EBT_DeliveryMethod As SystemParameterController.Interface.BusinessEntities.cSystemParameter = sysParamService.GetSystemParameter("EBT.EBTDeliveryMethod")
        Dim EBT_DeliveryHost As SystemParameterController.Interface.BusinessEntities.cSystemParameter = sysParamService.GetSystemParameter("EBT.EBTDeliveryHost")
        Dim State_UsesChangePIN As SystemParameterController.Interface.BusinessEntities.cSystemParameter = sysParamService.GetSystemParameter("System.EBT.Online.StateUsesChangePIN")
        'Validate EBT Delivery
        If ((Not (EBT_DeliveryMethod Is Nothing)) AndAlso (Not (EBT_DeliveryMethod.CharacterValue Is Nothing))) Then
            ' Only a delivery method whose trimmed value is exactly "Online" builds the online
            ' set. Any other value, or a missing parameter or value, builds the offline set of
            ' seven items.
            If EBT_DeliveryMethod.CharacterValue.Trim = "Online" Then
                'EBT BalanceCorrection
                Dim CActMenuItem_BalanceCorrection As New ToolStripMenuItem("Account Balance Correction")
                With CActMenuItem_BalanceCorrection
                    .Tag = "Card Balance Correction"
                    .ShowShortcutKeys = False
                    If String.IsNullOrWhiteSpace(enableEBalanceCorrection) OrElse enableEBalanceCorrection = "0" Then
                        .Enabled = False
                    Else
                        .Enabled = True
                        AddHandler .Click, AddressOf OnCardBalanceCorrectionOnline
                    End If
                End With
                _cardActivityMenuItem.DropDownItems.Insert(0, CActMenuItem_BalanceCorrection)

                'EBT Benefit Inquiry
                Dim CActMenuItem_BenefitInquiry As New ToolStripMenuItem("Benefit Inquiry")
                With CActMenuItem_BenefitInquiry
                    .Tag = "Benefit Inquiry"
                    .ShowShortcutKeys = False
                    If String.IsNullOrWhiteSpace(enableBenefitInquiry) OrElse enableBenefitInquiry = "0" Then
                        .Enabled = False
                    Else
                        .Enabled = True
                        AddHandler .Click, AddressOf OnCardBenefitInquiryOnline
                    End If
                End With
                _cardActivityMenuItem.DropDownItems.Insert(1, CActMenuItem_BenefitInquiry)

                'EBT Print Receipt Is handled by report screen
                Dim CActMenuItem_PrintBenefits As New ToolStripMenuItem("Print Family Food Benefits")
                With CActMenuItem_PrintBenefits
                    .Tag = "Print Receipt"
                    .ShowShortcutKeys = False
                    If String.IsNullOrWhiteSpace(enablePrintBenefits) OrElse enablePrintBenefits = "0" Then
                        .Enabled = False
                    Else
                        .Enabled = True
                        AddHandler .Click, AddressOf OnCardPrintBenefitsOnline
                    End If
                End With
                _cardActivityMenuItem.DropDownItems.Insert(2, CActMenuItem_PrintBenefits)

                'EBT ChangePIN
                If EBT_DeliveryHost IsNot Nothing AndAlso State_UsesChangePIN IsNot Nothing AndAlso EBT_DeliveryHost.CharacterValue = "CDP" AndAlso State_UsesChangePIN.CharacterValue = "Yes" Then
                    Dim CActMenuItem_ChangePIN As New ToolStripMenuItem("Change PIN")
                    With CActMenuItem_ChangePIN
                        .Tag = "Change PIN"
                        .ShowShortcutKeys = False
                        If String.IsNullOrWhiteSpace(enableChangePIN) OrElse enableChangePIN = "0" Then
                            .Enabled = False
                        Else
                            .Enabled = True
                            AddHandler .Click, AddressOf OnCardChangePINOnline
                        End If
                    End With
                    ' Inserting at 2 pushes Print Family Food Benefits to 3, and Unlock PIN then
                    ' goes in at 3. The order is Account Balance Correction, Benefit Inquiry,
                    ' Change PIN, Unlock PIN, Print Family Food Benefits. Without Change PIN it is
                    ' Account Balance Correction, Benefit Inquiry, Print Family Food Benefits,
                    ' Unlock PIN.
                    _cardActivityMenuItem.DropDownItems.Insert(2, CActMenuItem_ChangePIN)
                End If


                'Unlock Pin is available to both online and offline
                Dim CActMenuItem_UnlockPIN As New ToolStripMenuItem("Unlock PIN")
                With CActMenuItem_UnlockPIN
                    ' The online Unlock PIN item keeps the offline tag "Unlock Temp Hot Card" even
                    ' though its caption differs.
                    .Tag = "Unlock Temp Hot Card"
                    .ShowShortcutKeys = False
                    If String.IsNullOrWhiteSpace(enableUnlockPIN) OrElse enableUnlockPIN = "0" Then
                        .Enabled = False
                    Else
                        .Enabled = True
                        AddHandler .Click, AddressOf OnCardUnlockOnline
                    End If
                End With
                _cardActivityMenuItem.DropDownItems.Insert(3, CActMenuItem_UnlockPIN)
            Else
                'Option defaulting to Offline form

                'Benefit Inquiry
                Dim CActMenuItem_BenefitInquiry As New ToolStripMenuItem("Benefit Inquiry")
                ' In the offline set, only Card Balance Correction honours its flag. The other six
                ' items are always enabled and wired, whatever the event's flags say.
                CActMenuItem_BenefitInquiry.Tag = "Benefit Inquiry"
                CActMenuItem_BenefitInquiry.ShowShortcutKeys = False
                AddHandler CActMenuItem_BenefitInquiry.Click, AddressOf OnCardBenefitInquiry
                _cardActivityMenuItem.DropDownItems.Insert(0, CActMenuItem_BenefitInquiry)
                'Card Balance Correction
                Dim CActMenuItem_BalanceCorrection As New ToolStripMenuItem("Card Balance Correction")
                With CActMenuItem_BalanceCorrection
                    .Tag = "Card Balance Correction"
                    .ShowShortcutKeys = False
                    If String.IsNullOrWhiteSpace(enableEBalanceCorrection) OrElse enableEBalanceCorrection = "0" Then
                        .Enabled = False
                    Else
                        .Enabled = True
                        AddHandler .Click, AddressOf OnCardBalanceCorrection
                    End If
                End With
                _cardActivityMenuItem.DropDownItems.Insert(1, CActMenuItem_BalanceCorrection)
                'EBT Diagnostics
                Dim CActMenuItem_Diagnostics As New ToolStripMenuItem("Diagnostics")
                CActMenuItem_Diagnostics.Tag = "Diagnostics"
                CActMenuItem_Diagnostics.ShowShortcutKeys = False
                AddHandler CActMenuItem_Diagnostics.Click, AddressOf OnCardDiagnostics
                _cardActivityMenuItem.DropDownItems.Insert(2, CActMenuItem_Diagnostics)
                'EBT Reset PIN
                Dim CActMenuItem_ResetPIN As New ToolStripMenuItem("Reset PIN")
                CActMenuItem_ResetPIN.Tag = "Reset PIN"
                CActMenuItem_ResetPIN.ShowShortcutKeys = False
                AddHandler CActMenuItem_ResetPIN.Click, AddressOf OnCardForgottenPIN
                _cardActivityMenuItem.DropDownItems.Insert(3, CActMenuItem_ResetPIN)
                'EBT Print Receipt Is handled by report screen
                Dim CActMenuItem_PrintBenefits As New ToolStripMenuItem("Print Receipt")
                CActMenuItem_PrintBenefits.Tag = "Print Receipt"
                CActMenuItem_PrintBenefits.ShowShortcutKeys = False
                AddHandler CActMenuItem_PrintBenefits.Click, AddressOf OnCardPrintBenefits
                _cardActivityMenuItem.DropDownItems.Insert(4, CActMenuItem_PrintBenefits)
                'Terminal Check
                Dim CActMenuItem_TerminalCheck As New ToolStripMenuItem("Terminal Check")
                CActMenuItem_TerminalCheck.Tag = "Terminal Check"
                CActMenuItem_TerminalCheck.ShowShortcutKeys = False
                AddHandler CActMenuItem_TerminalCheck.Click, AddressOf OnCardTerminalCheck
                _cardActivityMenuItem.DropDownItems.Insert(5, CActMenuItem_TerminalCheck)

                Dim CActMenuItem_UnlockPIN As New ToolStripMenuItem("Unlock Temp Hot Card")
                CActMenuItem_UnlockPIN.Tag = "Unlock Temp Hot Card"
                CActMenuItem_UnlockPIN.ShowShortcutKeys = False
                AddHandler CActMenuItem_UnlockPIN.Click, AddressOf OnCardUnlock
                _cardActivityMenuItem.DropDownItems.Insert(6, CActMenuItem_UnlockPIN)
            End If
        Else
            'Option defaulting to Offline form

            'Benefit Inquiry
            Dim CActMenuItem_BenefitInquiry As New ToolStripMenuItem("Benefit Inquiry")
            ' Builds the same offline menu as the non-Online branch above, used here when the
            ' delivery method parameter or its value is Nothing.
            CActMenuItem_BenefitInquiry.Tag = "Benefit Inquiry"
            CActMenuItem_BenefitInquiry.ShowShortcutKeys = False
            AddHandler CActMenuItem_BenefitInquiry.Click, AddressOf OnCardBenefitInquiry
            _cardActivityMenuItem.DropDownItems.Insert(0, CActMenuItem_BenefitInquiry)
            'Card Balance Correction
            Dim CActMenuItem_BalanceCorrection As New ToolStripMenuItem("Card Balance Correction")
            With CActMenuItem_BalanceCorrection
                .Tag = "Card Balance Correction"
                .ShowShortcutKeys = False
                If String.IsNullOrWhiteSpace(enableEBalanceCorrection) OrElse enableEBalanceCorrection = "0" Then
                    .Enabled = False
                Else
                    .Enabled = True
                    AddHandler .Click, AddressOf OnCardBalanceCorrection
                End If
            End With
            _cardActivityMenuItem.DropDownItems.Insert(1, CActMenuItem_BalanceCorrection)
            'EBT Diagnostics
            Dim CActMenuItem_Diagnostics As New ToolStripMenuItem("Diagnostics")
            CActMenuItem_Diagnostics.Tag = "Diagnostics"
            CActMenuItem_Diagnostics.ShowShortcutKeys = False
            AddHandler CActMenuItem_Diagnostics.Click, AddressOf OnCardDiagnostics
            _cardActivityMenuItem.DropDownItems.Insert(2, CActMenuItem_Diagnostics)
            'EBT Reset PIN
            Dim CActMenuItem_ResetPIN As New ToolStripMenuItem("Reset PIN")
            CActMenuItem_ResetPIN.Tag = "Reset PIN"
            CActMenuItem_ResetPIN.ShowShortcutKeys = False
            AddHandler CActMenuItem_ResetPIN.Click, AddressOf OnCardForgottenPIN
            _cardActivityMenuItem.DropDownItems.Insert(3, CActMenuItem_ResetPIN)
            'EBT Print Receipt Is handled by report screen
            Dim CActMenuItem_PrintBenefits As New ToolStripMenuItem("Print Receipt")
            CActMenuItem_PrintBenefits.Tag = "Print Receipt"
            CActMenuItem_PrintBenefits.ShowShortcutKeys = False
            AddHandler CActMenuItem_PrintBenefits.Click, AddressOf OnCardPrintBenefits
            _cardActivityMenuItem.DropDownItems.Insert(4, CActMenuItem_PrintBenefits)
            'Terminal Check
            Dim CActMenuItem_TerminalCheck As New ToolStripMenuItem("Terminal Check")
            CActMenuItem_TerminalCheck.Tag = "Terminal Check"
            CActMenuItem_TerminalCheck.ShowShortcutKeys = False
            AddHandler CActMenuItem_TerminalCheck.Click, AddressOf OnCardTerminalCheck
            _cardActivityMenuItem.DropDownItems.Insert(5, CActMenuItem_TerminalCheck)

            Dim CActMenuItem_UnlockPIN As New ToolStripMenuItem("Unlock Temp Hot Card")
            CActMenuItem_UnlockPIN.Tag = "Unlock Temp Hot Card"
            CActMenuItem_UnlockPIN.ShowShortcutKeys = False
            AddHandler CActMenuItem_UnlockPIN.Click, AddressOf OnCardUnlock
            _cardActivityMenuItem.DropDownItems.Insert(6, CActMenuItem_UnlockPIN)
        End If

    End Sub

    <EventSubscription("CActMenuDelete", ThreadOption.UserInterface)> _
    Public Sub OnDeleteCardActivityMenu(ByVal sender As Object, ByVal e As EventArgs)
        ' The CardActivity_DropDown site stays registered. The next MainMenuCAct event unregisters
        ' it and registers it again on the new menu.
        View.MainMenuStrip.Items.Remove(_cardActivityMenuItem)
        _cardActivityMenuItem = Nothing
    End Sub

    <EventSubscription("MainMenuView", ThreadOption.UserInterface)> _
    Public Sub OnAddViewMenu(ByVal sender As Object, ByVal e As EventArgs(Of String))
        Dim uiExtensionSites As UIExtensionSiteCollection = WorkItem.UIExtensionSites
        ' No guard here: every MainMenuView event creates a new View menu at index 3 and points
        ' both the "View" site and _viewMenuItem at it.
        _viewMenuItem = New ToolStripMenuItem("&View")
        View.MainMenuStrip.Items.Insert(3, _viewMenuItem)

        If uiExtensionSites.Contains("View") Then
            uiExtensionSites.UnregisterSite("View")
        End If
        uiExtensionSites.RegisterSite("View", _viewMenuItem)

    End Sub

    <EventSubscription("MainMenuPrintout", ThreadOption.UserInterface)> _
    Public Sub OnAddPrintoutMenu(ByVal sender As Object, ByVal e As EventArgs(Of String, Integer))
        ' The placeholder lookup and the Pout_DropDown site both use the root WorkItem's site
        ' collection, the same collection OnDeletePrintoutMenu unregisters from.
        Dim uiExtensionSites As UIExtensionSiteCollection = WorkItem.RootWorkItem.UIExtensionSites
        _printMenuItem = New ToolStripMenuItem("Print&outs")
        ' Added through the MainMenuPlaceHolder site, which OnViewSet registered on a hidden
        ' main-menu separator. The Printouts menu is placed relative to that separator, not by a
        ' fixed index.
        WorkItem.RootWorkItem.UIExtensionSites("MainMenuPlaceHolder") _
                                              .Add(Of ToolStripMenuItem)(_printMenuItem)
        If uiExtensionSites.Contains("Pout_DropDown") Then
            uiExtensionSites.UnregisterSite("Pout_DropDown")
        End If
        uiExtensionSites.RegisterSite("Pout_DropDown", _printMenuItem.DropDownItems)


    End Sub

    <EventSubscription("PrintoutMenuDelete", ThreadOption.UserInterface)> _
    Public Sub OnDeletePrintoutMenu(ByVal sender As Object, ByVal e As EventArgs)
        View.MainMenuStrip.Items.Remove(_printMenuItem)
        WorkItem.RootWorkItem.UIExtensionSites.UnregisterSite("Pout_DropDown")
    End Sub


    <EventSubscription("EditMenuDelete", ThreadOption.UserInterface)> _
    Public Sub OnDeleteEditMenu(ByVal sender As Object, ByVal e As EventArgs)
        ' Only the three clipboard sites are unregistered. Edit_DropDown stays registered and is
        ' replaced on the next build, which clearing _editMenuItem allows.
        Dim uiExtensionSites As UIExtensionSiteCollection = WorkItem.UIExtensionSites
        uiExtensionSites.UnregisterSite("Cut_Dropdown")
        uiExtensionSites.UnregisterSite("Copy_Dropdown")
        uiExtensionSites.UnregisterSite("Paste_Dropdown")
        View.MainMenuStrip.Items.Remove(_editMenuItem)
        _editMenuItem = Nothing
    End Sub

    <EventSubscription("ViewMenuDelete", ThreadOption.UserInterface)> _
    Public Sub OnDeleteViewMenu(ByVal sender As Object, ByVal e As EventArgs)
        View.MainMenuStrip.Items.Remove(_viewMenuItem)
    End Sub

    <EventSubscription("FileMenuDelete", ThreadOption.UserInterface)> _
    Public Sub OnremoveMenuFromFileMenu(ByVal sender As Object, ByVal e As EventArgs(Of String))
        Dim foundOne As ToolStripMenuItem = Nothing
        ' Matches on the trimmed caption using ordinal, case-sensitive equality, and only the
        ' first match is taken. It is removed through the same File_DropDown site that
        ' OnUpdateFileMenu adds through.
        For Each item As ToolStripItem In _fileMenuItem.DropDownItems
            If item.Text.Trim.Equals(e.Data) Then
                foundOne = item
                Exit For
            End If
        Next
        If foundOne IsNot Nothing Then
            WorkItem.UIExtensionSites("File_DropDown").Remove(foundOne)
        End If
    End Sub

    <EventSubscription("PrintoutMenuClear", ThreadOption.UserInterface)> _
    Public Sub OnClearMenuFromPrintMenu(ByVal sender As Object, ByVal e As EventArgs)
        ' Does nothing until MainMenuPrintout has created the menu. After each item is passed to
        ' the File_DropDown site's Remove, Clear empties the Printouts drop-down.
        If _printMenuItem IsNot Nothing Then
            For Each item As ToolStripItem In _printMenuItem.DropDownItems
                WorkItem.UIExtensionSites("File_DropDown").Remove(item)
            Next
            _printMenuItem.DropDownItems.Clear()
        End If

    End Sub

    <EventSubscription("ReverseToolbarItems", ThreadOption.UserInterface)> _
    Public Sub reverseToolbarItemOrder(ByVal sender As Object, ByVal e As EventArgs)
        ' Reverses the toolstrip order so Back comes before Forward.
        Dim itemsMain As ToolStripItemCollection = View.MainToolbarStrip.Items
        ' Each pass moves the last item to position i, and the count stays fixed because every
        ' removal is matched by an insertion. For A,B,C: i=0 gives C,A,B; i=1 gives C,B,A; i=2
        ' leaves C,B,A, so the order is fully reversed.
        For i As Integer = 0 To itemsMain.Count - 1
            Dim lastItem As ToolStripItem = itemsMain.Item(itemsMain.Count - 1)
            View.MainToolbarStrip.Items.Remove(itemsMain.Item(itemsMain.Count - 1))
            View.MainToolbarStrip.Items.Insert(i, lastItem)
        Next i
    End Sub

    <EventSubscription("DenyWriteAccess", ThreadOption.UserInterface)> _
    Public Sub onDenyWriteAccess(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        ' Top-level menu items are cast before the call so that the Tag-based overload runs; it
        ' then walks every nested drop-down.
        For Each Item As ToolStripItem In View.MainMenuStrip.Items
            If TypeOf Item Is ToolStripMenuItem Then
                SetDenyWriteAccess(CType(Item, ToolStripMenuItem), e.Data)
            End If
        Next

        'Loop Through Toolbar Items
        For Each Item As ToolStripItem In View.MainToolbarStrip.Items
            ' The loop variable is typed ToolStripItem, and overloads are chosen at compile time.
            ' Toolbar items therefore always go to the ToolTipText overload, even if they are
            ' drop-down items.
            SetDenyWriteAccess(Item, e.Data)
        Next

    End Sub

    <EventSubscription("DocumentScanEnableDisable", ThreadOption.UserInterface)> _
      Public Sub onDocumentScanEnableDisable(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        ' Only the top-level item named "FileToolStripMenuItem" is searched. The Exit Sub after it
        ' means no later top-level item is visited, and only the first entry tagged "Document
        ' Scan" changes.
        For Each item As ToolStripMenuItem In View.MainMenuStrip.Items
            If item.Name = "FileToolStripMenuItem" Then
                For Each myMenu As Object In item.DropDown.Items
                    If TypeOf myMenu Is ToolStripMenuItem Then

                        ' myMenu is typed Object, so the Tag comparison and the Enabled assignment
                        ' are late-bound.
                        If myMenu.Tag = "Document Scan" Then
                            myMenu.Enabled = e.Data
                            Exit Sub
                        End If

                    End If
                Next
                Exit Sub
            End If
        Next
    End Sub

    <EventSubscription("SignatureCaptureEnableDisable", ThreadOption.UserInterface)> _
       Public Sub onSignatureCaptureEnableDisable(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))

        For Each item As ToolStripMenuItem In View.MainMenuStrip.Items
            If item.Name = "FileToolStripMenuItem" Then
                For Each myMenu As Object In item.DropDown.Items
                    If TypeOf myMenu Is ToolStripMenuItem Then

                        ' The tag is compared exactly as written, including its doubled ampersand.
                        If myMenu.Tag = "R&&R Signature Capture" Then
                            myMenu.Enabled = e.Data
                            Exit Sub
                        End If
                    End If
                Next
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Subscribed with ThreadOption.Background, so the MessageBox is shown from a broker background
    ''' thread. A Data of 1 reads "Food data is now available."; any other value fills the
    ''' placeholder with an empty string.
    ''' </summary>
    <EventSubscription("NotifyDetailProduct", ThreadOption.Background)> _
    Public Sub OnNotifyDetailProductAvailable(ByVal sender As Object, ByVal e As EventArgs(Of Short))
        Dim message As String = "{0} data is now available."
        Select Case e.Data
            Case 1
                MessageBox.Show(String.Format(message, "Food"), "Wait State")
            Case Else
                MessageBox.Show(String.Format(message, String.Empty), "Wait State")
        End Select
    End Sub

    ''' <summary>
    ''' Toolbar rule: only items whose ToolTipText is one of the four listed write actions change.
    ''' Deny=True disables them and Deny=False enables them again.
    ''' </summary>
    Private Sub SetDenyWriteAccess(ByVal Item As ToolStripItem, ByVal Deny As Boolean)
        Select Case Item.ToolTipText
            Case "Save", "New Family", "Add new vendor", "New Appointment"
                Item.Enabled = Not Deny
        End Select
    End Sub

    ''' <summary>
    ''' Menu rule: items whose Tag is one of the listed strings get Enabled = Not Deny. Items with a
    ''' non-String Tag or an unlisted tag keep their state but are still searched for children.
    ''' </summary>
    Private Sub SetDenyWriteAccess(ByVal Item As ToolStripMenuItem, ByVal Deny As Boolean)
        If ((TypeOf Item.Tag Is String)) Then
            'Disable right click and menu items

            Select Case Item.Tag.ToString
                Case "&Save", "Cu&t", "&Paste", "New Family", "Create", "NewVendor"
                    Item.Enabled = Not Deny
            End Select
        End If
        'This Menu/item could have a dropdown
        For Each innerItem As Object In Item.DropDown.Items
            If TypeOf innerItem Is ToolStripMenuItem Then
                SetDenyWriteAccess(CType(innerItem, ToolStripMenuItem), Deny)
            End If
        Next
    End Sub

#End Region

#Region "ViewEvent Handlers"

    ''' <summary>
    ''' Runs when the view is attached and builds the fixed parts of the shell. It registers the
    ''' menu, status and toolbar sites, sets up the File and main-menu placeholders, and binds the
    ''' Change Clinic, User Help and About items to their commands.
    ''' </summary>
    Protected Overrides Sub OnViewSet()
        Dim uiExtensionSites As UIExtensionSiteCollection = WorkItem.UIExtensionSites

        uiExtensionSites.RegisterSite("MainMenu", View.MainMenuStrip)
        uiExtensionSites.RegisterSite("MainStatus", View.MainStatusStrip)
        uiExtensionSites.RegisterSite("MainToolbar", View.MainToolbarStrip)

        ' Assumes the designer's first main-menu item is the File menu.
        _fileMenuItem = View.MainMenuStrip.Items(0)
        Dim sep As New ToolStripSeparator
        ' The hidden separator at the top of File anchors the File_DropDown site. Items added
        ' through that site are placed relative to it rather than by index.
        sep.Visible = False
        _fileMenuItem.DropDownItems.Insert(0, sep)
        uiExtensionSites.RegisterSite("File_DropDown", sep)

        ' Add the place holder for views (cards, vendors, food instruments, and so on).
        Dim sep1 As New ToolStripSeparator
        sep1.Visible = False
        ' The placeholder at index 1 is what MainMenuPlaceHolder refers to. Later insertions by
        ' index (Edit at 1, View at 3, Card Activities at 5) count it as an item.
        View.MainMenuStrip.Items.Insert(1, sep1)
        uiExtensionSites.RegisterSite("MainMenuPlaceHolder", sep1)


        ' ----------------------------------------------------------------
        ' Add the commands that we are handling to the File menu.
        ' ----------------------------------------------------------------
        ' File\Change Clinic...
        Dim changeClinicMenuItem As New ToolStripMenuItem("Change Clinic")
        changeClinicMenuItem.ShowShortcutKeys = True
        changeClinicMenuItem.ShortcutKeys = Keys.Control Or Keys.G
        WorkItem.UIExtensionSites("File_DropDown").Add(Of ToolStripMenuItem)(changeClinicMenuItem)
        ' Now associate the menu options with the commands
        Dim ChangeClinicCommand As Microsoft.Practices.CompositeUI.Commands.Command = WorkItem.RootWorkItem.Commands("Change Clinic")
        ChangeClinicCommand.Status = CommandStatus.Enabled
        ChangeClinicCommand.AddInvoker(changeClinicMenuItem, "Click")


        ' ----------------------------------------------------------------
        ' Add the commands that we are handling to the Help menu.
        ' ----------------------------------------------------------------
        ' Help\User Manual...
        Dim helpMenu As New ToolStripMenuItem("&Help")
        ' Help is appended through the MainMenu site, and its drop-down is registered on the root
        ' WorkItem. The User Help and About items are then added by looking that site up through
        ' this presenter's WorkItem.
        WorkItem.RootWorkItem.UIExtensionSites("MainMenu").Add(Of ToolStripMenuItem)(helpMenu)
        WorkItem.RootWorkItem.UIExtensionSites.RegisterSite("Help_DropDown", helpMenu.DropDownItems)

        Dim userManualMenuItem As New ToolStripMenuItem("User Help")
        WorkItem.UIExtensionSites("Help_DropDown").Add(Of ToolStripMenuItem)(userManualMenuItem)
        ' Now associate the menu options with the commands
        Dim userManualCommand As Microsoft.Practices.CompositeUI.Commands.Command = WorkItem.RootWorkItem.Commands("User Help")
        userManualCommand.Status = CommandStatus.Enabled
        userManualCommand.AddInvoker(userManualMenuItem, "Click")

        Dim SysParamService As SystemParameterController.Interface.Services.ISystemParameterService = WorkItem.Services.Get(Of SystemParameterController.Interface.Services.ISystemParameterService)
        Dim SystemName As SystemParameterController.Interface.BusinessEntities.cSystemParameter = SysParamService.GetSystemParameter("System.SystemName")

        Dim AboutMenuItem As ToolStripMenuItem
        ' If System.SystemName holds, say, "Demo", the item reads "About Demo". An empty or
        ' Nothing CharacterValue gives plain "About".
        If Not String.IsNullOrEmpty(SystemName.CharacterValue) Then
            AboutMenuItem = New ToolStripMenuItem("About " + SystemName.CharacterValue)
        Else
            AboutMenuItem = New ToolStripMenuItem("About")
        End If

        WorkItem.UIExtensionSites("Help_DropDown").Add(Of ToolStripMenuItem)(AboutMenuItem)
        ' Bound like Change Clinic: clicking the item runs OnAbout through the root "About"
        ' command.
        Dim AboutCmd As Microsoft.Practices.CompositeUI.Commands.Command = WorkItem.RootWorkItem.Commands("About")
        AboutCmd.Status = CommandStatus.Enabled
        AboutCmd.AddInvoker(AboutMenuItem, "Click")
    End Sub

    ''' <summary>
    ''' Answers a PreRequest through e.Data. False means the switch should not go ahead; True means
    ''' the open view agreed to close. Example: with "CS" current and "FM" requested while idle,
    ''' CloseYourView is raised; if no subscriber vetoes, Data ends True and _loadedModule stays
    ''' False until RequestFM runs.
    ''' </summary>
    Private Sub PreRequestNewBusinessArea(ByVal requestedBusinessArea As String, ByVal e As SCSFContrib.CompositeUI.WinForms.Workspaces.EventArgs(Of Boolean))
        ' Asking for the area already on screen is refused without raising anything.
        If _currentBusinessArea = requestedBusinessArea Then 'Check to make sure the user is not already viewing the requested area
            e.Data = False
            Exit Sub
        End If

        If _loadedModule Then
            _loadedModule = False
            Dim ea As New EventArgs(Of Boolean)(True)
            ' The argument starts True, and any CloseYourView subscriber can set it False to keep
            ' its view open. The value is then copied into the PreRequest argument, which is a
            ' different EventArgs type.
            RaiseEvent CloseYourView(Me, ea)
            e.Data = ea.Data
            If e.Data = False Then
                ' A refused close sets the guard again, so a later request can try once more.
                _loadedModule = True
                Exit Sub
            End If
        Else
            ' Another switch has started and its Request handler has not yet run, so this one is
            ' refused.
            e.Data = False
        End If
    End Sub

#Region "Edit Cut/Copy/Paste"

    Private Sub OnCut(ByVal sender As Object, ByVal e As EventArgs)
        EditCut()
    End Sub

    Private Sub OnCopy(ByVal sender As Object, ByVal e As EventArgs)
        EditCopy()
    End Sub

    ''' <summary>
    ''' Chooses the clipboard type and validates the text according to the active control before
    ''' handing off to EditPaste. A refused paste does nothing.
    ''' </summary>
    Private Sub OnPaste(ByVal sender As Object, ByVal e As EventArgs)
        Dim clipboardType As Type = GetType(System.String)
        Dim shell As System.Windows.Forms.UserControl = Me.View
        Dim acctyp As TALMEBEX.Infrastructure.Control.AcceptedType
        Dim ctr As System.Windows.Forms.Control = Me.DetermineActiveControl
        Dim pasteOK As Boolean = True
        Dim additionalCheck As Byte = 0
        ' Only plain TextBoxes outside a WICDateTimePicker are checked. Other controls paste as
        ' String with no character check.
        If TypeOf (ctr) Is System.Windows.Forms.TextBox AndAlso Not TypeOf (ctr.Parent) Is TALMEBEX.Infrastructure.Control.WICDateTimePicker Then

            ' The accepted type comes from the active form. The checks run in the order written
            ' and the first matching base class wins. Any other active control defaults to
            ' WeakString, which falls to Case Else and pastes as String.
            If TypeOf shell.ActiveControl Is BaseClass_Navigator_Form Then
                acctyp = CType(shell.ActiveControl, BaseClass_Navigator_Form).GetAcceptedType(ctr)
            ElseIf TypeOf shell.ActiveControl Is BaseClass_Form Then
                acctyp = CType(shell.ActiveControl, BaseClass_Form).GetAcceptedType(ctr)
            ElseIf TypeOf shell.ActiveControl Is BaseClass_HeaderNavigator_Form Then
                acctyp = CType(shell.ActiveControl, BaseClass_HeaderNavigator_Form).GetAcceptedType(ctr)
            ElseIf TypeOf shell.ActiveControl Is BaseClass_Header_Form Then
                acctyp = CType(shell.ActiveControl, BaseClass_Header_Form).GetAcceptedType(ctr)
            Else
                acctyp = TALMEBEX.Infrastructure.Control.AcceptedType.WeakString
            End If
            ' Decimal and DecimalNoPeriod paste as Decimal, DecimalNoPeriod also passing 1 as
            ' additionalCheck. Byte pastes as Byte, Integer as Int32 and Short as Int16. No character
            ' check is made here for these types.
            Select Case acctyp
                Case TALMEBEX.Infrastructure.Control.AcceptedType.Decimal
                    clipboardType = GetType(System.Decimal)
                Case TALMEBEX.Infrastructure.Control.AcceptedType.DecimalNoPeriod
                    clipboardType = GetType(System.Decimal)
                    additionalCheck = 1
                Case TALMEBEX.Infrastructure.Control.AcceptedType.Byte
                    clipboardType = GetType(System.Byte)
                Case TALMEBEX.Infrastructure.Control.AcceptedType.Integer
                    clipboardType = GetType(System.Int32)
                Case TALMEBEX.Infrastructure.Control.AcceptedType.Short
                    clipboardType = GetType(System.Int16)
                Case TALMEBEX.Infrastructure.Control.AcceptedType.AlphaNumeric
                    ' Every clipboard character must pass Char.IsLetterOrDigit, and an empty
                    ' clipboard passes. clipboardType stays String.
                    Dim CompareText As Char() = Clipboard.GetText.ToCharArray()
                    For z As Integer = 0 To CompareText.Length - 1
                        If Char.IsLetterOrDigit(CompareText(z)) = False Then
                            pasteOK = False
                            Exit For
                        End If
                    Next
                Case TALMEBEX.Infrastructure.Control.AcceptedType.RegularCharacter
                    Dim CompareText As Char() = Clipboard.GetText.ToCharArray()
                    For z As Integer = 0 To CompareText.Length - 1
                        Dim tmpChar As Char = CompareText(z)
                        ' Refuses any character whose Asc code is 128 or more, or that changes
                        ' when round-tripped through Chr(Asc(...)). The first failure stops the
                        ' scan.
                        If Asc(tmpChar) >= 128 Then
                            pasteOK = False
                            Exit For
                        Else
                            If Not (tmpChar.Equals(Chr(Asc(tmpChar)))) Then
                                pasteOK = False
                                Exit For
                            End If
                        End If
                    Next
                    clipboardType = GetType(System.String)
                Case TALMEBEX.Infrastructure.Control.AcceptedType.NoPipesOrQuotes
                    Dim CompareText As Char() = Clipboard.GetText.ToCharArray()
                    For z As Integer = 0 To CompareText.Length - 1
                        Dim tmpChar As Char = CompareText(z)
                        ' Refuses codes above 127, codes 34, 44 and 59, and codes 123 through 126.
                        ' Remaining characters must also survive the Chr(Asc(...)) round trip. For
                        ' example, a string containing a code-44 character is refused at its first
                        ' occurrence.
                        If Asc(tmpChar) > 127 Or Asc(tmpChar) = 34 Or Asc(tmpChar) = 44 Or ((Asc(tmpChar) <= 126 And (Asc(tmpChar) >= 123))) Or Asc(tmpChar) = 59 Then
                            pasteOK = False
                            Exit For
                        Else
                            If Not (tmpChar.Equals(Chr(Asc(tmpChar)))) Then
                                pasteOK = False
                                Exit For
                            End If
                        End If
                    Next z
                    clipboardType = GetType(System.String)
                Case Else
                    clipboardType = GetType(System.String)
            End Select
        Else
            ' A TextBox inside a WICDateTimePicker never receives a paste.
            If TypeOf (ctr) Is System.Windows.Forms.TextBox AndAlso TypeOf (ctr.Parent) Is TALMEBEX.Infrastructure.Control.WICDateTimePicker Then

                pasteOK = False
            End If
        End If

        ' EditPaste receives the chosen type and the extra check flag. The flag is 1 only for
        ' DecimalNoPeriod.
        If pasteOK Then
            EditPaste(clipboardType, additionalCheck)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Inquiry, diagnostics, print and terminal-check clicks are forwarded straight to their topics
    ''' with the menu item's sender and arguments.
    ''' </summary>
    Private Sub OnCardBenefitInquiry(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CardBenefitInquiry(sender, e)
    End Sub
    Private Sub OnCardBenefitInquiryOnline(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CardBenefitInquiryOnline(sender, e)
    End Sub
    ''' <summary>
    ''' Balance correction, forgotten PIN, unlock and change PIN first raise BeforeCardActivities
    ''' with True, sent as Me. They continue only if no subscriber turned the value False, then
    ''' forward the original sender.
    ''' </summary>
    Private Sub OnCardBalanceCorrection(ByVal sender As Object, ByVal e As EventArgs)
        Dim ea As New EventArgs(Of Boolean)(True)
        RaiseEvent BeforeCardActivities(Me, ea)
        If ea.Data Then
            RaiseEvent CardBalanceCorrection(sender, e)
        End If
    End Sub
    Private Sub OnCardBalanceCorrectionOnline(ByVal sender As Object, ByVal e As EventArgs)
        Dim ea As New EventArgs(Of Boolean)(True)
        RaiseEvent BeforeCardActivities(Me, ea)
        If ea.Data Then
            RaiseEvent CardBalanceCorrectionOnline(sender, e)
        End If
    End Sub
    Private Sub OnCardDiagnostics(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CardDiagnostics(sender, e)
    End Sub
    Private Sub OnCardForgottenPIN(ByVal sender As Object, ByVal e As EventArgs)
        Dim ea As New EventArgs(Of Boolean)(True)
        RaiseEvent BeforeCardActivities(Me, ea)
        If ea.Data Then
            RaiseEvent CardForgottenPIN(sender, e)
        End If
    End Sub
    Private Sub OnCardPrintBenefits(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CardPrintBenefits(sender, e)
    End Sub
    Private Sub OnCardPrintBenefitsOnline(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CardPrintBenefitsOnline(sender, e)
    End Sub
    Private Sub OnCardTerminalCheck(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CardTerminalCheck(sender, e)
    End Sub
    Private Sub OnCardUnlock(ByVal sender As Object, ByVal e As EventArgs)
        Dim ea As New EventArgs(Of Boolean)(True)
        RaiseEvent BeforeCardActivities(Me, ea)
        If ea.Data Then
            RaiseEvent CardUnlock(sender, e)
        End If
    End Sub
    Private Sub OnCardUnlockOnline(ByVal sender As Object, ByVal e As EventArgs)
        Dim ea As New EventArgs(Of Boolean)(True)
        RaiseEvent BeforeCardActivities(Me, ea)
        If ea.Data Then
            RaiseEvent CardUnlockOnline(sender, e)
        End If
    End Sub
    Private Sub OnCardChangePINOnline(ByVal sender As Object, ByVal e As EventArgs)
        Dim ea As New EventArgs(Of Boolean)(True)
        RaiseEvent BeforeCardActivities(Me, ea)
        If ea.Data Then
            RaiseEvent CardChangePINOnline(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Handles the "Reset Card Reader" command. OK closes the hosting form through OnFileExit and
    ''' Cancel does nothing. A blank system name becomes "the system" in the prompt.
    ''' </summary>
    <CommandHandler("Reset Card Reader")> _
    Private Sub OnCardReset(ByVal sender As Object, ByVal e As EventArgs)
        Dim sysParamService As SystemParameterController.Interface.Services.ISystemParameterService = WorkItem.Services.Get(Of SystemParameterController.Interface.Services.ISystemParameterService)()
        Dim SystemName As SystemParameterController.Interface.BusinessEntities.cSystemParameter = sysParamService.GetSystemParameter("System.SystemName")
        Dim strSystemName As String = "the system"
        If Not (String.IsNullOrWhiteSpace(SystemName.CharacterValue)) Then
            strSystemName = SystemName.CharacterValue
        End If
        If MessageBox.Show("Card reader must be reset. Select OK to close " + strSystemName + " and troubleshoot.", "Reset Card Reader", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.OK Then
            OnFileExit()
        End If

    End Sub
    Public Sub OnFileExit()
        ' Closes the form that hosts the shell view, not only the view itself.
        View.ParentForm.Close()
    End Sub

    <CommandHandler("Change Clinic")> _
    Public Sub OnChangeClinic(ByVal sender As Object, ByVal e As EventArgs)

        ' StartProcess and EndProcess bracket the whole change. The open view must agree to close
        ' before the ChangeClinic dialog is shown.
        Dim ea As New EventArgs(Of Boolean)(True)
        StartProcess()
        RaiseEvent CloseYourView(Me, ea)
        If ea.Data Then
            Dim clinicForm As TALMEBEX.Infrastructure.Library.ChangeClinic = _
                WorkItem.SmartParts.AddNew(Of TALMEBEX.Infrastructure.Library.ChangeClinic)()
            clinicForm.StartPosition = FormStartPosition.CenterScreen
            If clinicForm.ShowDialog.Equals(DialogResult.OK) Then
                ' The current area code is the payload. A subscriber that sets it to Nothing or
                ' empty makes the presenter forget the area, so a later PreRequest for it is no
                ' longer refused as already open.
                Dim clinicChangedArgs As New EventArgs(Of String)(_currentBusinessArea)
                RaiseEvent ClinicChanged(Me, clinicChangedArgs)
                If String.IsNullOrEmpty(clinicChangedArgs.Data) Then
                    _currentBusinessArea = Nothing
                End If
            Else
                ' CloseYourView already closed the module, so a cancelled dialog reloads the
                ' current area by raising its Load event and sets _loadedModule again. In VB, Case
                ' Nothing on a String also matches an empty string, so nothing loads in that case.
                Select Case _currentBusinessArea
                    Case Nothing
                        ' View Your View once closed will fall into switch default
                    Case "VM"
                        RaiseEvent LoadVM(Me, New EventArgs)
                        _loadedModule = True
                    Case "CS"
                        RaiseEvent LoadCS(Me, New EventArgs)
                        _loadedModule = True
                    Case "OP"
                        RaiseEvent LoadOP(Me, New EventArgs)
                        _loadedModule = True
                    Case "FN"
                        RaiseEvent LoadFN(Me, New EventArgs)
                        _loadedModule = True
                    Case "SA"
                        RaiseEvent LoadSA(Me, New EventArgs)
                        _loadedModule = True
                    Case "FM"
                        RaiseEvent LoadFM(Me, New EventArgs)
                        _loadedModule = True
                    Case "REP"
                        RaiseEvent LoadReport(Me, New EventArgs)
                        _loadedModule = True
                    Case "SCHD"
                        RaiseEvent LoadScheduler(Me, New EventArgs)
                        _loadedModule = True
                End Select
                SetHelpFileContent()
            End If
            ' The dialog is removed from the WorkItem and disposed after both OK and Cancel.
            WorkItem.Items.Remove(clinicForm)
            clinicForm.Dispose()
        End If
        ' EndProcess runs whether or not CloseYourView was vetoed.
        EndProcess()
    End Sub


    <CommandHandler("About")> _
    Public Sub OnAbout(ByVal sender As Object, ByVal e As EventArgs)

        ' Created as a smart part in the WorkItem so it can take part in injection. It is shown
        ' modally, then removed and disposed.
        Dim aboutForm As AboutView = WorkItem.SmartParts.AddNew(Of AboutView)()
        aboutForm.StartPosition = FormStartPosition.CenterScreen
        aboutForm.ShowDialog()
        WorkItem.Items.Remove(aboutForm)
        aboutForm.Dispose()


    End Sub

    <CommandHandler("User Help")> _
    Public Sub OnUserManual(ByVal sender As Object, ByVal e As EventArgs)

        ' The help file is started by relative name, so the shell's file association opens it and
        ' the name resolves against the current directory.
        Process.Start("TALMEBEX_Help.chm")

    End Sub

#End Region

#Region "Logging"

    Public Sub LogError(ByVal ex As Exception)
    End Sub

    ''' <summary>
    ''' Builds a text dump of an exception tree, one "Level n" block per exception holding its
    ''' message and stack trace. For an EventTopicException with two subscriber failures, it gives
    ''' "Level 0" followed by two "Level 1" blocks.
    ''' </summary>
    Private Function CreateExceptionLogString(ByVal ex As Exception, ByVal lvl As Integer) As String
        Dim buf As String = String.Empty
        buf &= "Level " & lvl.ToString() & " "
        buf &= ex.Message & vbCrLf
        buf &= ex.StackTrace & vbCrLf & vbCrLf

        ' Broker exceptions collect the subscribers' exceptions in Exceptions, so those are walked
        ' instead of InnerException. Otherwise the inner chain is followed one level per step.
        If TypeOf (ex) Is Microsoft.Practices.CompositeUI.EventBroker.EventTopicException Then
            Dim etex As Microsoft.Practices.CompositeUI.EventBroker.EventTopicException = CType(ex, Microsoft.Practices.CompositeUI.EventBroker.EventTopicException)
            For Each error1 As Exception In etex.Exceptions
                buf &= CreateExceptionLogString(error1, lvl + 1)
            Next
        ElseIf ex.InnerException IsNot Nothing Then
            buf &= CreateExceptionLogString(ex.InnerException, lvl + 1)
        End If

        Return buf
    End Function

#End Region

    ''' <summary>
    ''' Maps the stored area code to its overview help page. Nothing or empty returns early, and an
    ''' unknown code leaves the current page unchanged.
    ''' </summary>
    Private Sub SetHelpFileContent()
        If Not String.IsNullOrEmpty(_currentBusinessArea) Then
            Select Case _currentBusinessArea
                Case Nothing
                    ' View Your View once closed will fall into switch default
                Case "VM"
                    View.SetHelpFile("/vendor_management_panels/Vendor_Management_Overview.htm")
                Case "CS"
                    View.SetHelpFile("/clinic_services_panels/Clinic_Services_Overview.htm")
                Case "OP"
                    View.SetHelpFile("/operations_panels/Operations_Overview.htm")
                Case "FN"
                    View.SetHelpFile("/finance_panels/finance_overview.htm")
                Case "SA"
                    View.SetHelpFile("/system_administration_panels/System_Administration_Overview.htm")
                Case "FM"
                    View.SetHelpFile("/food_management_panels/Food_Management_Overview.htm")
                Case "REP"
                    View.SetHelpFile("/reports/Reports_Overview.htm")
                Case "SCHD"
                    View.SetHelpFile("/scheduler_panels/Scheduler_Overview.htm")
            End Select
        End If
    End Sub


End Class

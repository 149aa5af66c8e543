Imports System.IO
Imports System.Reflection
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.Services
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports SystemParameterController.Interface.Services
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Shell
Imports TALMEBEX.Services.Stubs
Imports Xunit
Imports ScsfWorkspaces = SCSFContrib.CompositeUI.WinForms.Workspaces

''' <summary>
''' A business module as the shell meets it: each event publishes the global topic of its name.
''' </summary>
Public Class ShellModule
    ''' <summary>
    ''' Each topic is the event's own name, and Raise depends on that. Visual Basic keeps an event's
    ''' handlers in a hidden field named after the event with Event appended, and Raise finds that
    ''' field from the topic string. The event broker hooks these publications up when the object is
    ''' added to a work item, as ShellSession does.
    ''' </summary>
    <EventPublication("PreRequestScheduler", PublicationScope.Global)> Public Event PreRequestScheduler As EventHandler(Of ScsfWorkspaces.EventArgs(Of Boolean))
    <EventPublication("PreRequestCS", PublicationScope.Global)> Public Event PreRequestCS As EventHandler(Of ScsfWorkspaces.EventArgs(Of Boolean))
    <EventPublication("PreRequestFM", PublicationScope.Global)> Public Event PreRequestFM As EventHandler(Of ScsfWorkspaces.EventArgs(Of Boolean))
    <EventPublication("PreRequestSA", PublicationScope.Global)> Public Event PreRequestSA As EventHandler(Of ScsfWorkspaces.EventArgs(Of Boolean))
    <EventPublication("PreRequestVM", PublicationScope.Global)> Public Event PreRequestVM As EventHandler(Of ScsfWorkspaces.EventArgs(Of Boolean))
    <EventPublication("PreRequestOP", PublicationScope.Global)> Public Event PreRequestOP As EventHandler(Of ScsfWorkspaces.EventArgs(Of Boolean))
    <EventPublication("PreRequestReport", PublicationScope.Global)> Public Event PreRequestReport As EventHandler(Of ScsfWorkspaces.EventArgs(Of Boolean))
    <EventPublication("PreRequestFN", PublicationScope.Global)> Public Event PreRequestFN As EventHandler(Of ScsfWorkspaces.EventArgs(Of Boolean))
    ''' <summary>
    ''' The Request topics carry plain EventArgs. The PreRequest topics above carry a Boolean that
    ''' the shell writes its answer into, and the gate tests read it back after the raise.
    ''' </summary>
    <EventPublication("RequestScheduler", PublicationScope.Global)> Public Event RequestScheduler As EventHandler(Of EventArgs)
    <EventPublication("RequestCS", PublicationScope.Global)> Public Event RequestCS As EventHandler(Of EventArgs)
    <EventPublication("RequestFM", PublicationScope.Global)> Public Event RequestFM As EventHandler(Of EventArgs)
    <EventPublication("RequestSA", PublicationScope.Global)> Public Event RequestSA As EventHandler(Of EventArgs)
    <EventPublication("RequestVM", PublicationScope.Global)> Public Event RequestVM As EventHandler(Of EventArgs)
    <EventPublication("RequestOP", PublicationScope.Global)> Public Event RequestOP As EventHandler(Of EventArgs)
    <EventPublication("RequestReport", PublicationScope.Global)> Public Event RequestReport As EventHandler(Of EventArgs)
    <EventPublication("RequestFN", PublicationScope.Global)> Public Event RequestFN As EventHandler(Of EventArgs)
    <EventPublication("OutlookBarInvokeClick", PublicationScope.Global)> Public Event OutlookBarInvokeClick As EventHandler(Of EventArgs(Of String))
    <EventPublication("OpenFamilyFromScheduler", PublicationScope.Global)> Public Event OpenFamilyFromScheduler As EventHandler(Of EventArgs(Of String))
    <EventPublication("FileMenuUpdate", PublicationScope.Global)> Public Event FileMenuUpdate As EventHandler(Of EventArgs(Of ToolStripMenuItem))
    <EventPublication("FileMenuDelete", PublicationScope.Global)> Public Event FileMenuDelete As EventHandler(Of EventArgs(Of String))
    <EventPublication("MainMenuEdit", PublicationScope.Global)> Public Event MainMenuEdit As EventHandler(Of EventArgs(Of String))
    <EventPublication("EditMenuDelete", PublicationScope.Global)> Public Event EditMenuDelete As EventHandler(Of EventArgs)
    <EventPublication("MainMenuView", PublicationScope.Global)> Public Event MainMenuView As EventHandler(Of EventArgs(Of String))
    <EventPublication("ViewMenuUpdate", PublicationScope.Global)> Public Event ViewMenuUpdate As EventHandler(Of EventArgs(Of ToolStripMenuItem))
    <EventPublication("ViewMenuDelete", PublicationScope.Global)> Public Event ViewMenuDelete As EventHandler(Of EventArgs)
    <EventPublication("MainMenuPrintout", PublicationScope.Global)> Public Event MainMenuPrintout As EventHandler(Of EventArgs(Of String, Integer))
    <EventPublication("PrintMenuUpdate", PublicationScope.Global)> Public Event PrintMenuUpdate As EventHandler(Of EventArgs(Of ToolStripMenuItem))
    <EventPublication("PrintoutMenuClear", PublicationScope.Global)> Public Event PrintoutMenuClear As EventHandler(Of EventArgs)
    <EventPublication("PrintoutMenuDelete", PublicationScope.Global)> Public Event PrintoutMenuDelete As EventHandler(Of EventArgs)
    <EventPublication("ReverseToolbarItems", PublicationScope.Global)> Public Event ReverseToolbarItems As EventHandler(Of EventArgs)
    ''' <summary>
    ''' The five strings are the item flags of the Card Activities menu. With all of them 1, every
    ''' online item is enabled; offline, only Card Balance Correction follows them.
    ''' </summary>
    <EventPublication("MainMenuCAct", PublicationScope.Global)> Public Event MainMenuCAct As EventHandler(Of EventArgs(Of String, String, String, String, String))
    <EventPublication("CActMenuDelete", PublicationScope.Global)> Public Event CActMenuDelete As EventHandler(Of EventArgs)
    <EventPublication("StatusUpdate", PublicationScope.Global)> Public Event StatusUpdate As EventHandler(Of EventArgs(Of String))
    <EventPublication("StatusUpdateWithLock", PublicationScope.Global)> Public Event StatusUpdateWithLock As EventHandler(Of EventArgs(Of String, Boolean))
    <EventPublication("DenyWriteAccess", PublicationScope.Global)> Public Event DenyWriteAccess As EventHandler(Of EventArgs(Of Boolean))
    <EventPublication("DocumentScanEnableDisable", PublicationScope.Global)> Public Event DocumentScanEnableDisable As EventHandler(Of EventArgs(Of Boolean))
    <EventPublication("SignatureCaptureEnableDisable", PublicationScope.Global)> Public Event SignatureCaptureEnableDisable As EventHandler(Of EventArgs(Of Boolean))
    <EventPublication("NotifyDetailProduct", PublicationScope.Global)> Public Event NotifyDetailProduct As EventHandler(Of EventArgs(Of Short))

    ''' <summary>Raises the event named after the topic, as RaiseEvent does (through its handler list).</summary>
    Public Sub Raise(ByVal topic As String, ByVal e As EventArgs)
        ' The backing field is Nothing until something subscribes. Raise therefore works only on a
        ' module already placed in a work item, where the broker has added its handler.
        Dim handlers = CType(GetType(ShellModule).GetField(topic & "Event", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Me), [Delegate])
        Try
            ' DynamicInvoke wraps anything a subscriber throws in a TargetInvocationException;
            ' unwrapping it lets a test see the shell's own exception type.
            handlers.DynamicInvoke(Me, e)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Sub
End Class

''' <summary>
''' Another module listening to what the shell publishes; it may keep its view open or stop a card
''' activity (the veto of CloseYourView and BeforeCardActivities).
''' </summary>
Public Class ShellListener
    ''' <summary>
    ''' Each handler appends its topic here in arrival order. The tests compare the space-joined
    ''' log, so the order in which the shell publishes is part of what they check.
    ''' </summary>
    Public ReadOnly Log As New List(Of String)
    ''' <summary>
    ''' KeepView and StopCard are the two vetoes: when one is set, the matching handler writes False
    ''' into the event's Data, which the shell reads after publishing.
    ''' </summary>
    Public KeepView, StopCard As Boolean

    <EventSubscription("CloseYourView")> Public Sub OnCloseYourView(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        Log.Add("CloseYourView")
        If KeepView Then e.Data = False
    End Sub
    <EventSubscription("BeforeCardActivities")> Public Sub OnBeforeCardActivities(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        Log.Add("BeforeCardActivities")
        If StopCard Then e.Data = False
    End Sub
    <EventSubscription("ClinicChanged")> Public Sub OnClinicChanged(ByVal sender As Object, ByVal e As EventArgs(Of String))
        Log.Add("ClinicChanged " & e.Data)
    End Sub
    <EventSubscription("CloseFamilyAlerts")> Public Sub OnCloseFamilyAlerts(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("CloseFamilyAlerts") : End Sub
    <EventSubscription("LockMouse")> Public Sub OnLockMouse(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("LockMouse") : End Sub
    <EventSubscription("UnlockMouse")> Public Sub OnUnlockMouse(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("UnlockMouse") : End Sub
    <EventSubscription("BeforeLoadScheduler")> Public Sub OnBeforeLoadScheduler(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("BeforeLoadScheduler") : End Sub
    <EventSubscription("BeforeLoadCS")> Public Sub OnBeforeLoadCS(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("BeforeLoadCS") : End Sub
    <EventSubscription("BeforeLoadFM")> Public Sub OnBeforeLoadFM(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("BeforeLoadFM") : End Sub
    <EventSubscription("BeforeLoadSA")> Public Sub OnBeforeLoadSA(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("BeforeLoadSA") : End Sub
    <EventSubscription("BeforeLoadVM")> Public Sub OnBeforeLoadVM(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("BeforeLoadVM") : End Sub
    <EventSubscription("BeforeLoadOP")> Public Sub OnBeforeLoadOP(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("BeforeLoadOP") : End Sub
    <EventSubscription("BeforeLoadReports")> Public Sub OnBeforeLoadReports(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("BeforeLoadReports") : End Sub
    <EventSubscription("BeforeLoadFN")> Public Sub OnBeforeLoadFN(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("BeforeLoadFN") : End Sub
    <EventSubscription("LoadScheduler")> Public Sub OnLoadScheduler(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("LoadScheduler") : End Sub
    <EventSubscription("LoadCS")> Public Sub OnLoadCS(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("LoadCS") : End Sub
    <EventSubscription("LoadFM")> Public Sub OnLoadFM(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("LoadFM") : End Sub
    <EventSubscription("LoadSA")> Public Sub OnLoadSA(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("LoadSA") : End Sub
    <EventSubscription("LoadVM")> Public Sub OnLoadVM(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("LoadVM") : End Sub
    <EventSubscription("LoadOP")> Public Sub OnLoadOP(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("LoadOP") : End Sub
    <EventSubscription("LoadReport")> Public Sub OnLoadReport(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("LoadReport") : End Sub
    <EventSubscription("LoadFN")> Public Sub OnLoadFN(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("LoadFN") : End Sub
    <EventSubscription("CardBenefitInquiry")> Public Sub OnCardBenefitInquiry(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("CardBenefitInquiry") : End Sub
    ''' <summary>
    ''' The topic string must match the publisher's character for character, so it is kept as
    ''' written even though the method name differs.
    ''' </summary>
    <EventSubscription("CardBenefitInquiryOnine")> Public Sub OnCardBenefitInquiryOnline(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("CardBenefitInquiryOnine") : End Sub
    <EventSubscription("CardBalanceCorrection")> Public Sub OnCardBalanceCorrection(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("CardBalanceCorrection") : End Sub
    <EventSubscription("CardBalanceCorrectionOnline")> Public Sub OnCardBalanceCorrectionOnline(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("CardBalanceCorrectionOnline") : End Sub
    <EventSubscription("CardChangePINOnline")> Public Sub OnCardChangePINOnline(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("CardChangePINOnline") : End Sub
    <EventSubscription("CardDiagnostics")> Public Sub OnCardDiagnostics(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("CardDiagnostics") : End Sub
    <EventSubscription("CardForgottenPIN")> Public Sub OnCardForgottenPIN(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("CardForgottenPIN") : End Sub
    <EventSubscription("CardPrintBenefits")> Public Sub OnCardPrintBenefits(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("CardPrintBenefits") : End Sub
    <EventSubscription("CardPrintBenefitsOnline")> Public Sub OnCardPrintBenefitsOnline(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("CardPrintBenefitsOnline") : End Sub
    <EventSubscription("CardTerminalCheck")> Public Sub OnCardTerminalCheck(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("CardTerminalCheck") : End Sub
    <EventSubscription("CardUnlock")> Public Sub OnCardUnlock(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("CardUnlock") : End Sub
    <EventSubscription("CardUnlockOnline")> Public Sub OnCardUnlockOnline(ByVal sender As Object, ByVal e As EventArgs)
        Log.Add("CardUnlockOnline") : End Sub

    ''' <summary>
    ''' Clearing after reading means each assertion sees only what happened since the previous
    ''' TakeLog, or an empty string when nothing was raised.
    ''' </summary>
    Public Function TakeLog() As String
        Dim text = String.Join(" ", Log)
        Log.Clear()
        Return text
    End Function
End Class

''' <summary>A business view in the main workspace: text fields typed through the form's WICExtender.</summary>
Public Class ShellEntryView
    Inherits BaseClass_Form
    ''' <summary>
    ''' A WithEvents field compiles to a property, which ProgramStart.Field looks up before any
    ''' field. The paste test sets the accepted type of Field through this extender.
    ''' </summary>
    Friend WithEvents Extender As New WICExtender()
    ''' <summary>
    ''' The Top values 0, 30 and 60 keep the three controls from overlapping. Notes is read-only, so
    ''' a cut there can only copy.
    ''' </summary>
    Public ReadOnly Field As New TextBox(), Born As New WICDateTimePicker(), Notes As New RichTextBox With {.Top = 60, .ReadOnly = True}

    Public Sub New()
        Born.Top = 30
        Controls.Add(Field)
        Controls.Add(Born)
        Controls.Add(Notes)
    End Sub
End Class

''' <summary>
''' The main window as the program's start leaves it (ShellLayoutView loaded by the real
''' ModuleInitializer), with a module and a listener each in its own child work item of the root.
''' </summary>
Friend Class ShellSession
    Implements IDisposable
    Public Root As WorkItem
    Public ReadOnly Form As ShellForm, View As ShellLayoutView, [Module] As ShellModule, Listener As ShellListener

    Public Sub New()
        ' MainWindow flushes the caches, builds and shows the ShellForm, loads the modules and
        ' processes pending messages, so the layout view is in place when the constructor
        ' continues. Root is filled through the ByRef argument.
        Form = ProgramStart.MainWindow(Root)
        ' Single throws unless LayoutWorkspace holds exactly one ShellLayoutView. All the menu,
        ' status and help lookups below read that view.
        View = Root.Workspaces("LayoutWorkspace").SmartParts.OfType(Of ShellLayoutView)().Single()
        ' Module and listener each get their own child work item, so the shell's global topics
        ' reach them as they reach separate modules. Adding them to Items is what registers their
        ' publications and subscriptions.
        [Module] = Root.Items.AddNew(Of WorkItem)().Items.AddNew(Of ShellModule)()
        Listener = Root.Items.AddNew(Of WorkItem)().Items.AddNew(Of ShellListener)()
    End Sub

    Public ReadOnly Property Menu As MenuStrip
        Get
            Return ProgramStart.Field(Of MenuStrip)(View, "_mainMenuStrip")
        End Get
    End Property

    Public Function TopMenu(ByVal text As String) As ToolStripMenuItem
        ' Texts are matched with their ampersands, as in &File. Single throws when no top item, or
        ' more than one, has that text.
        Return Menu.Items.OfType(Of ToolStripMenuItem)().Single(Function(m) m.Text = text)
    End Function

    Public Function MenuItem(ByVal menuText As String, ByVal text As String) As ToolStripMenuItem
        ' First is used because a menu may repeat a text: Edit has two &Paste items, and this
        ' returns the first one, the Control+V item.
        Return TopMenu(menuText).DropDownItems.OfType(Of ToolStripMenuItem)().First(Function(m) m.Text = text)
    End Function

    Public ReadOnly Property Status As String
        Get
            Return ProgramStart.Field(Of ToolStripStatusLabel)(View, "_statusLabel").Text
        End Get
    End Property

    ''' <summary>Texts of the items, "|" between them (a separator shows as an empty text).</summary>
    Public Shared Function Texts(ByVal items As ToolStripItemCollection) As String
        ' For example, the File menu after two modules added items gives |Change Clinic|Document
        ' Scan|Signature|E&xit, where the leading empty entry is an item with no text.
        Return String.Join("|", items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
    End Function

    ''' <summary>Runs the action on each timer tick while the code under test waits in a modal dialog.</summary>
    Public Shared Function Driving(ByVal action As Action) As Timer
        ' A Windows Forms timer ticks on the UI thread through the message loop, so its ticks
        ' still run while a modal dialog pumps messages. The caller must dispose it, or it keeps
        ' ticking into later tests.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub() action()
        timer.Start()
        Return timer
    End Function

    Public Shared Function OpenForm(Of T As Form)() As T
        ' Only visible forms count, so a hidden instance is skipped; Nothing means no such dialog
        ' is up yet.
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
    End Function

    ''' <summary>Answers the message box of that title, if one is up, with that button; gives its message, else Nothing.</summary>
    Public Shared Function Answer(ByVal title As String, ByVal button As String) As String
        Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Text = title)
        If box Is Nothing Then Return Nothing
        ' The text is read by reflection from the box's non-public field msgbox_text before the
        ' button is pressed, because the click closes the box.
        Dim text = CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
        ' Single throws when the box has no button with exactly that text, or has more than one.
        box.Controls.OfType(Of Button)().Single(Function(b) b.Text = button).PerformClick()
        Return text
    End Function

    ''' <summary>Presses keys in the main window the way the keyboard does (menu shortcuts included).</summary>
    Public Sub PressKeys(ByVal keys As Keys)
        ' &H100 is the key-down message, and its wParam holds only the key code. ProcessCmdKey
        ' also gets the full value with modifiers, so Control Or G arrives as wParam G with
        ' Control in the keys argument and reaches the menu shortcuts as a real keystroke would.
        Dim msg = Message.Create(Form.Handle, &H100, New IntPtr(keys And Keys.KeyCode), IntPtr.Zero)
        GetType(Form).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Form, {msg, keys})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is closed only while still alive, because the Exit and Card Reset tests dispose
        ' it themselves. The Dispose after that is harmless, since a second Dispose does nothing.
        If Not Form.IsDisposed Then Form.Close()
        Form.Dispose()
    End Sub
End Class

''' <summary>
''' Every test builds its own ShellSession inside Using, so its main window is closed and disposed
''' even when an assertion fails.
''' </summary>
Public Class ShellTests

#Region "Change Clinic, About, Help, Exit and Card Reset"

    ''' <summary>
    ''' The user demo logs on to 1-101; Ctrl+G asks the open view to close, lists demo's active clinics,
    ''' and OK starts a new session for 1-102 and raises ClinicChanged with the current area. Cancel
    ''' loads the current area again; a view that stays open (CloseYourView vetoed) stops it all.
    ''' </summary>
    <Fact()>
    Public Sub ChangeClinicStartsANewSessionForTheChosenClinic()
        Using s As New ShellSession()
            ' Logs demo on to 1-101 first, so the Change Clinic dialog has a user whose active
            ' clinics it can list and a session to replace.
            LogonDialog.LogOn(s.Root, "demo", "Demo@123", "1-101")
            ' answer starts as OK and turns to Cancel after the first dialog, so the first change
            ' is accepted and the second refused. shown counts the dialogs that came up.
            Dim clinics As String = Nothing, answer As String = "OK", shown As Integer
            ' PressKeys and the menu click below block while the modal ChangeClinic dialog is up,
            ' so the timer does the reading and clicking on each tick.
            Dim timer = ShellSession.Driving(
                Sub()
                    Dim dialog = ShellSession.OpenForm(Of ChangeClinic)()
                    If dialog Is Nothing Then Return
                    shown += 1
                    Dim list = ProgramStart.Field(Of ListBox)(dialog, "lstClinics")
                    clinics = String.Join("|", list.Items.Cast(Of Object)().Select(Function(c) list.GetItemText(c)))
                    ' Index 1 is the second clinic, 1-102, the one the settings must show
                    ' afterwards.
                    list.SelectedIndex = 1
                    ProgramStart.Field(Of Button)(dialog, If(answer = "OK", "btnOK", "btnCancel")).PerformClick()
                    answer = "Cancel"
                End Sub)
            Try
                Dim firstSession = s.Root.Items("SessionID")
                ' RequestCS makes CS the current area, which ClinicChanged then carries. The log
                ' is cleared so the events of that request stay out of the next assertion.
                s.Module.Raise("RequestCS", EventArgs.Empty)
                s.Listener.Log.Clear()

                s.PressKeys(Keys.Control Or Keys.G)
                Assert.Equal("1-101 Main Street Clinic|1-102 Riverside Clinic|2-201 Harbor Clinic|2-202 Bayview Clinic", clinics)
                ' The view is asked to close first, and only then does ClinicChanged carry the
                ' area.
                Assert.Equal("CloseYourView ClinicChanged CS", s.Listener.TakeLog())
                Assert.NotEqual(firstSession, s.Root.Items("SessionID"))
                Dim settings = CType(s.Root.Services.Get(Of IAuthenticationService)(), AuthenticationService).GetAppSettings()
                Assert.Equal("1-102 Riverside Clinic", settings.ClinicName)
                ' The new session ID must be the same in the root work item and in the cached
                ' settings.
                Assert.Equal(DirectCast(s.Root.Items("SessionID"), Guid), settings.SessionID)

                ' The second time, through File > Change Clinic, the timer clicks Cancel: CS loads
                ' again and the clinic stays at 1-102.
                s.MenuItem("&File", "Change Clinic").PerformClick()
                Assert.Equal("CloseYourView LoadCS", s.Listener.TakeLog())
                Assert.Equal("1-102 Riverside Clinic", CType(s.Root.Services.Get(Of IAuthenticationService)(), AuthenticationService).GetAppSettings().ClinicName)

                ' With the view kept open, nothing follows the veto: no dialog comes up, so shown
                ' stays at 2.
                s.Listener.KeepView = True
                s.PressKeys(Keys.Control Or Keys.G)
                Assert.Equal("CloseYourView", s.Listener.TakeLog())
                Assert.Equal(2, shown)
            Finally
                ' Disposed in Finally so that a failed assertion does not leave the timer clicking
                ' in later tests.
                timer.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Help > About shows "About TALMEBEX" (System.SystemName), the version, the program
    ''' folder's .exe then .dll files with versions behind Show/Hide Assemblies, and Close closes it,
    ''' leaving the main window usable.
    ''' </summary>
    <Fact()>
    Public Sub AboutShowsTheSystemVersionAndAssemblies()
        Using s As New ShellSession()
            Dim title As String = Nothing, version As String = Nothing, assemblies As String = Nothing, buttons As String = ""
            Dim folder = Environment.CurrentDirectory
            ' Points the current directory at the test binaries, where the shell exe and layout
            ' dll asserted below sit, while the About box is open; the old directory is put back
            ' in Finally.
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
            Dim timer = ShellSession.Driving(
                Sub()
                    Dim about = ShellSession.OpenForm(Of AboutView)()
                    ' title doubles as a done flag: once it is set, later ticks leave the box
                    ' alone.
                    If about Is Nothing OrElse title IsNot Nothing Then Return
                    title = about.Text
                    version = ProgramStart.Field(Of Label)(about, "lblVersion").Text
                    Dim show = ProgramStart.Field(Of Button)(about, "ButtonAssemblies")
                    ' After the first click the list shows and the button reads Hide; the second
                    ' click hides it again, which gives the two texts in buttons.
                    show.PerformClick()
                    buttons = show.Text
                    assemblies = ProgramStart.Field(Of TextBox)(about, "TextBoxAssemblies").Text
                    show.PerformClick()
                    buttons &= "|" & show.Text
                    ProgramStart.Field(Of Button)(about, "ButtonClose").PerformClick()
                End Sub)
            Try
                ' PerformClick returns only after the timer has closed the modal About box.
                s.MenuItem("&Help", "About TALMEBEX").PerformClick()
            Finally
                timer.Dispose()
                Environment.CurrentDirectory = folder
            End Try
            Assert.Equal("About TALMEBEX", title)
            Assert.Equal(Application.ProductVersion, version)
            Assert.Equal("Hide Asse&mblies|Show Asse&mblies", buttons)
            Dim lines = assemblies.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Contains("TALMEBEX.Infrastructure.Shell.exe (1.0.0.0)", lines)
            Assert.Contains("TALMEBEX.Infrastructure.Layout.dll (1.0.0.0)", lines)
            ' Every .exe line must come before every .dll line, and no other lines may appear: the
            ' leading run of .exe lines plus all .dll lines must account for every line. For
            ' a.exe, b.dll, c.exe the sum is 1 + 1 = 2, not 3, so the check fails.
            Assert.True(lines.TakeWhile(Function(l) l.Contains(".exe (")).Count() + lines.Count(Function(l) l.Contains(".dll (")) = lines.Length, assemblies)
            Assert.Empty(Application.OpenForms.OfType(Of AboutView)())
            ' After Close, the About box must be gone and the main window enabled again, showing
            ' that the modal dialog released it.
            Assert.True(s.Form.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Help > User Help starts TALMEBEX_Help.chm from the working directory, the program's
    ''' folder in the start command, where the placeholder is shipped. Mono never hands a document
    ''' to an opener: it runs the file itself, and a file that is there but is no program is refused
    ''' with "Access denied" (5; a missing one gives 2). File > Exit closes the main window; Card
    ''' Reset (the shell's "Reset Card Reader" command) asks first and closes it only on OK.
    ''' </summary>
    <Fact()>
    Public Sub UserHelpStartsTheHelpFileAndExitAndCardResetClose()
        Dim folder = Environment.CurrentDirectory
        ' The directory is set for the help file lookup and put back in Finally, even if an
        ' assertion fails.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Try
            Using s As New ShellSession()
                ' Assert.Throws returns the exception so its native error code can be checked: the
                ' menu click must surface the process-start failure rather than swallow it.
                Dim failure = Assert.Throws(Of ComponentModel.Win32Exception)(Sub() s.MenuItem("&Help", "User Help").PerformClick())
                Assert.Equal(5, failure.NativeErrorCode)
                ' Exit must dispose the main window, not just hide it.
                s.MenuItem("&File", "E&xit").PerformClick()
                Assert.True(s.Form.IsDisposed)
            End Using
        Finally
            Environment.CurrentDirectory = folder
        End Try
        Using s As New ShellSession()
            Dim button = "Cancel", asked As String = Nothing
            ' Answer returns Nothing when no box is up, so If keeps the message from the last box
            ' answered instead of overwriting it on every idle tick.
            Dim timer = ShellSession.Driving(Sub() asked = If(ShellSession.Answer("Reset Card Reader", button), asked))
            Try
                ' Execute blocks in the modal box until the timer answers Cancel, and the window
                ' must survive that answer.
                s.Root.Commands("Reset Card Reader").Execute()
                Assert.False(s.Form.IsDisposed)
                button = "OK"
                s.Root.Commands("Reset Card Reader").Execute()
                Assert.True(s.Form.IsDisposed)
            Finally
                timer.Dispose()
            End Try
            Assert.Equal("Card reader must be reset. Select OK to close TALMEBEX and troubleshoot.", asked)
        End Using
    End Sub

#End Region

#Region "Business areas"

    ''' <summary>
    ''' A module asks for an area (PreRequest...: the shell asks the open view to close and
    ''' answers True in the gate's Data), then requests it: the shell raises CloseFamilyAlerts (not
    ''' for CS), BeforeLoad... and Load..., sets the area's help topic, and a second PreRequest for
    ''' the area now shown is refused.
    ''' </summary>
    <Theory()>
    <InlineData("Scheduler", "CloseFamilyAlerts BeforeLoadScheduler LoadScheduler", "/scheduler_panels/Scheduler_Overview.htm")>
    <InlineData("CS", "BeforeLoadCS LoadCS", "/clinic_services_panels/Clinic_Services_Overview.htm")>
    <InlineData("FM", "CloseFamilyAlerts BeforeLoadFM LoadFM", "/food_management_panels/Food_Management_Overview.htm")>
    <InlineData("SA", "CloseFamilyAlerts BeforeLoadSA LoadSA", "/system_administration_panels/System_Administration_Overview.htm")>
    <InlineData("VM", "CloseFamilyAlerts BeforeLoadVM LoadVM", "/vendor_management_panels/Vendor_Management_Overview.htm")>
    <InlineData("OP", "LockMouse CloseFamilyAlerts BeforeLoadOP LoadOP UnlockMouse", "/operations_panels/Operations_Overview.htm")>
    <InlineData("Report", "CloseFamilyAlerts BeforeLoadReports LoadReport", "/reports/Reports_Overview.htm")>
    <InlineData("FN", "CloseFamilyAlerts BeforeLoadFN LoadFN", "/finance_panels/finance_overview.htm")>
    Public Sub BusinessAreaOpensThroughTheGate(ByVal area As String, ByVal raised As String, ByVal helpTopic As String)
        Using s As New ShellSession()
            ' The gate starts False, so True afterwards can only come from the shell granting the
            ' switch.
            Dim gate As New ScsfWorkspaces.EventArgs(Of Boolean)(False)
            s.Module.Raise("PreRequest" & area, gate)
            Assert.True(gate.Data)
            s.Module.Raise("Request" & area, EventArgs.Empty)
            ' CloseYourView comes from the PreRequest; the rest comes from the Request, in the
            ' order given by the data row.
            Assert.Equal("CloseYourView " & raised, s.Listener.TakeLog())
            ' The help topic is read from the layout view's HelpProvider, which the Request sets
            ' for each area.
            Assert.Equal(helpTopic, ProgramStart.Field(Of HelpProvider)(s.View, "hpHelp").GetHelpKeyword(s.View))
            ' This gate starts True, so False proves the shell wrote a refusal. The empty log
            ' shows it refused without asking the view to close.
            Dim again As New ScsfWorkspaces.EventArgs(Of Boolean)(True)
            s.Module.Raise("PreRequest" & area, again)
            Assert.False(again.Data)
            Assert.Equal("", s.Listener.TakeLog())
        End Using
    End Sub

    ''' <summary>
    ''' The gate's latch: a view that stays open refuses the switch and the next request may try
    ''' again; once a switch is granted every other request is refused until an area has loaded.
    ''' </summary>
    <Fact()>
    Public Sub GateRefusesWhileAViewStaysOpenOrAnAreaIsLoading()
        Using s As New ShellSession()
            ' Ask raises one PreRequest with Data starting True and returns what is left, so False
            ' means refused.
            Dim Ask = Function(area As String) As Boolean
                          Dim gate As New ScsfWorkspaces.EventArgs(Of Boolean)(True)
                          s.Module.Raise("PreRequest" & area, gate)
                          Return gate.Data
                      End Function
            s.Listener.KeepView = True
            ' The veto refuses CS without setting the latch, so the next request can still be
            ' granted.
            Assert.False(Ask("CS"))
            s.Listener.KeepView = False
            Assert.True(Ask("CS"))
            ' With CS granted but not yet loaded, FM is refused without asking the view, which is
            ' why the log holds only two CloseYourView entries.
            Assert.False(Ask("FM"))
            Assert.Equal("CloseYourView CloseYourView", s.Listener.TakeLog())
            s.Module.Raise("RequestCS", EventArgs.Empty)
            Assert.True(Ask("FM"))
        End Using
    End Sub

    ''' <summary>
    ''' OutlookBarInvokeClick and OpenFamilyFromScheduler click the outlook bar's button of that name,
    ''' which brings its part forward in the left workspace.
    ''' </summary>
    <Fact()>
    Public Sub OutlookBarButtonIsClickedByName()
        Using s As New ShellSession()
            ' LeftWorkspace is the outlook bar. Each part's SmartPartInfo title, Families or
            ' Vendors, is the button name the events use.
            Dim bar = s.Root.Workspaces("LeftWorkspace")
            Dim families As New Panel(), vendors As New Panel()
            bar.Show(families, New SmartPartInfo("Families", ""))
            bar.Show(vendors, New SmartPartInfo("Vendors", ""))
            ' Either topic clicks the named button and makes its part the active one; the second
            ' raise shows that OpenFamilyFromScheduler accepts any button name, not only Families.
            s.Module.Raise("OutlookBarInvokeClick", New EventArgs(Of String)("Families"))
            Assert.Same(families, bar.ActiveSmartPart)
            s.Module.Raise("OpenFamilyFromScheduler", New EventArgs(Of String)("Vendors"))
            Assert.Same(vendors, bar.ActiveSmartPart)
        End Using
    End Sub

#End Region

#Region "Menus from modules"

    ''' <summary>
    ''' Modules add File items (after the hidden anchor, in the order they come) and remove them
    ''' by text, add and remove the Edit (Cut, Copy, Paste, Shift+Insert), View and Printouts menus
    ''' with their items, and reverse the toolbar.
    ''' </summary>
    <Fact()>
    Public Sub ModulesAddAndRemoveMenus()
        Using s As New ShellSession()
            Dim file = s.TopMenu("&File")
            ' Items added by modules land after Change Clinic and before E&xit, in the order they
            ' were raised.
            s.Module.Raise("FileMenuUpdate", New EventArgs(Of ToolStripMenuItem)(New ToolStripMenuItem("Document Scan")))
            s.Module.Raise("FileMenuUpdate", New EventArgs(Of ToolStripMenuItem)(New ToolStripMenuItem("Signature")))
            Assert.Equal("|Change Clinic|Document Scan|Signature|E&xit", ShellSession.Texts(file.DropDownItems))
            ' FileMenuDelete matches by text and removes only that item.
            s.Module.Raise("FileMenuDelete", New EventArgs(Of String)("Document Scan"))
            Assert.Equal("|Change Clinic|Signature|E&xit", ShellSession.Texts(file.DropDownItems))

            s.Module.Raise("MainMenuEdit", New EventArgs(Of String)("&Edit"))
            ' Raising MainMenuEdit twice still gives one Edit menu with four items, since
            ' TopMenu's Single would throw on a second one.
            s.Module.Raise("MainMenuEdit", New EventArgs(Of String)("&Edit"))
            ' ShortcutKeys.ToString puts the key before the modifier, as in X, Control; the two
            ' Paste items differ only in their shortcut.
            Assert.Equal("Cu&t X, Control|&Copy C, Control|&Paste V, Control|&Paste Insert, Shift", String.Join("|",
                s.TopMenu("&Edit").DropDownItems.OfType(Of ToolStripMenuItem)().Select(Function(i) i.Text & " " & i.ShortcutKeys.ToString())))
            s.Module.Raise("MainMenuPrintout", New EventArgs(Of String, Integer)("Print&outs", 0))
            s.Module.Raise("MainMenuView", New EventArgs(Of String)("&View"))
            s.Module.Raise("PrintMenuUpdate", New EventArgs(Of ToolStripMenuItem)(New ToolStripMenuItem("Voucher")))
            s.Module.Raise("ViewMenuUpdate", New EventArgs(Of ToolStripMenuItem)(New ToolStripMenuItem("Alerts")))
            ' Top menus keep a fixed order whatever the raise order: View comes before Printouts
            ' although Printouts was raised first, and an empty-text item sits between Edit and
            ' View.
            Assert.Equal("&File|&Edit||&View|Print&outs|&Help", ShellSession.Texts(s.Menu.Items))
            Assert.Equal("Voucher", ShellSession.Texts(s.TopMenu("Print&outs").DropDownItems))
            Assert.Equal("Alerts", ShellSession.Texts(s.TopMenu("&View").DropDownItems))
            ' Clear empties the Printouts menu but keeps it; the Delete below then removes it.
            s.Module.Raise("PrintoutMenuClear", EventArgs.Empty)
            Assert.Equal("", ShellSession.Texts(s.TopMenu("Print&outs").DropDownItems))
            s.Module.Raise("PrintoutMenuDelete", EventArgs.Empty)
            s.Module.Raise("ViewMenuDelete", EventArgs.Empty)
            s.Module.Raise("EditMenuDelete", EventArgs.Empty)
            Assert.Equal("&File||&Help", ShellSession.Texts(s.Menu.Items))

            ' Buttons are added through the MainToolbar extension site as a module would add them;
            ' reversing turns Forward, Home, Back into Back, Home, Forward.
            Dim toolbar = s.Root.UIExtensionSites("MainToolbar")
            toolbar.Add(New ToolStripButton("Forward"))
            toolbar.Add(New ToolStripButton("Home"))
            toolbar.Add(New ToolStripButton("Back"))
            s.Module.Raise("ReverseToolbarItems", EventArgs.Empty)
            Assert.Equal("Back|Home|Forward", ShellSession.Texts(ProgramStart.Field(Of ToolStrip)(s.View, "_mainToolStrip").Items))
        End Using
    End Sub

#End Region

#Region "Card Activities"

    ''' <summary>
    ''' The Card Activities menu, online or offline by the EBT.* parameters; a guarded item
    ''' raises BeforeCardActivities first and its card topic only when no module stopped it; the
    ''' others raise their topic at once; CActMenuDelete takes the menu away.
    ''' </summary>
    <Fact()>
    Public Sub CardActivitiesRaiseTheCardEvents()
        Using s As New ShellSession()
            ' Edit and View are raised first, so the menu check after CActMenuDelete shows Card
            ' Activities sat among them.
            s.Module.Raise("MainMenuEdit", New EventArgs(Of String)("&Edit"))
            s.Module.Raise("MainMenuView", New EventArgs(Of String)("&View"))
            ' ClickAll builds the menu from the current system parameters with every flag 1,
            ' clicks each item in menu order and returns what the listener heard.
            Dim ClickAll = Function() As String
                               s.Module.Raise("MainMenuCAct", New EventArgs(Of String, String, String, String, String)("1", "1", "1", "1", "1"))
                               For Each item As ToolStripItem In s.TopMenu("Card Activitie&s").DropDownItems
                                   item.PerformClick()
                               Next
                               Return s.Listener.TakeLog()
                           End Function
            ' The shipped parameters give the online menu with Change PIN. Account Balance
            ' Correction, Change PIN and Unlock PIN are guarded by BeforeCardActivities; Benefit
            ' Inquiry and Print Family Food Benefits are not.
            Assert.Equal("BeforeCardActivities CardBalanceCorrectionOnline CardBenefitInquiryOnine BeforeCardActivities CardChangePINOnline " &
                         "BeforeCardActivities CardUnlockOnline CardPrintBenefitsOnline", ClickAll())
            s.Listener.StopCard = True
            ' With the veto set, only the guard event is heard and the Unlock topic is never
            ' raised.
            s.MenuItem("Card Activitie&s", "Unlock PIN").PerformClick()
            Assert.Equal("BeforeCardActivities", s.Listener.TakeLog())
            s.Module.Raise("CActMenuDelete", EventArgs.Empty)
            Assert.Equal("&File|&Edit||&View|&Help", ShellSession.Texts(s.Menu.Items))

            s.Listener.StopCard = False
            ' Offline with the same host, ClickAll builds a seven-item menu in which Card Balance
            ' Correction, Reset PIN and Unlock Temp Hot Card are the guarded items.
            UseParameters(s.Root, "Offline", "CDP")
            Assert.Equal("CardBenefitInquiry BeforeCardActivities CardBalanceCorrection CardDiagnostics BeforeCardActivities CardForgottenPIN " &
                         "CardPrintBenefits CardTerminalCheck BeforeCardActivities CardUnlock", ClickAll())
        End Using
    End Sub

    ''' <summary>
    ''' The Card Activities orders: online (trimmed "Online") with Change PIN only for a CDP host of a
    ''' state that uses it (no host set: none), each item enabled by its flag (Nothing, blank or "0"
    ''' disable it); offline (any other method, or none) with only Card Balance Correction following
    ''' its flag.
    ''' </summary>
    <Theory()>
    <InlineData("Online", "CDP", "1,1,1,1,1", "Account Balance Correction+|Benefit Inquiry+|Change PIN+|Unlock PIN+|Print Family Food Benefits+")>
    <InlineData(" Online ", "XYZ", "0, ,N,0,1", "Account Balance Correction-|Benefit Inquiry+|Print Family Food Benefits-|Unlock PIN-")>
    <InlineData("Online", Nothing, "1,1,1,1,1", "Account Balance Correction+|Benefit Inquiry+|Print Family Food Benefits+|Unlock PIN+")>
    <InlineData("Offline", "CDP", "0,0,0,0,0", "Benefit Inquiry+|Card Balance Correction-|Diagnostics+|Reset PIN+|Print Receipt+|Terminal Check+|Unlock Temp Hot Card+")>
    <InlineData(Nothing, "CDP", "1,0,0,0,0", "Benefit Inquiry+|Card Balance Correction+|Diagnostics+|Reset PIN+|Print Receipt+|Terminal Check+|Unlock Temp Hot Card+")>
    Public Sub CardActivitiesFollowTheSystemParameters(ByVal method As String, ByVal host As String, ByVal flags As String, ByVal items As String)
        Using s As New ShellSession()
            ' The parameters are swapped before the menu is raised, since the menu is built from
            ' them when MainMenuCAct arrives.
            UseParameters(s.Root, method, host)
            s.Module.Raise("MainMenuEdit", New EventArgs(Of String)("&Edit"))
            s.Module.Raise("MainMenuView", New EventArgs(Of String)("&View"))
            ' The flags come as one comma-separated string; a single space stands for a blank
            ' flag, as in the second row.
            Dim f = flags.Split(","c)
            s.Module.Raise("MainMenuCAct", New EventArgs(Of String, String, String, String, String)(f(0), f(1), f(2), f(3), f(4)))
            ' Each item shows as its text plus + when enabled or - when not. Rows four and five
            ' differ only in the first flag, 0 against 1, and only Card Balance Correction
            ' changes. Without Change PIN, the online menu puts Print Family Food Benefits before
            ' Unlock PIN.
            Assert.Equal(items, String.Join("|", s.TopMenu("Card Activitie&s").DropDownItems.Cast(Of ToolStripItem)().Select(
                Function(i) i.Text & If(i.Enabled, "+", "-"))))
        End Using
    End Sub

    ''' <summary>
    ''' The program's system parameters with another EBT delivery method and host (Nothing: none).
    ''' </summary>
    Private Shared Sub UseParameters(ByVal root As WorkItem, ByVal method As String, ByVal host As String)
        ' Starts from the shipped SystemParameters.xml in the test binaries' Data folder; Single
        ' throws if a parameter is missing or appears twice.
        Dim parameters = XElement.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "SystemParameters.xml"))
        Dim delivery = parameters.<Parameter>.Single(Function(p) p.@Name = "EBT.EBTDeliveryMethod")
        ' Nothing removes the parameter outright, which is the none case; any other value replaces
        ' its CharacterValue attribute as given, spaces included.
        If method Is Nothing Then delivery.Remove() Else delivery.@CharacterValue = method
        Dim deliveryHost = parameters.<Parameter>.Single(Function(p) p.@Name = "EBT.EBTDeliveryHost")
        If host Is Nothing Then deliveryHost.Remove() Else deliveryHost.@CharacterValue = host
        ' The edited document goes to a temporary file because the replacement service is built
        ' from a path.
        Dim file = Path.GetTempFileName()
        parameters.Save(file)
        ' The old registration is removed first so the new service can be added under the same
        ' interface.
        root.Services.Remove(GetType(ISystemParameterService))
        root.Services.Add(Of ISystemParameterService)(New SystemParameterService(file))
        IO.File.Delete(file)
    End Sub

#End Region

#Region "Status and access"

    ''' <summary>
    ''' The status line follows StatusUpdate and StatusUpdateWithLock (which locks the mouse
    ''' first, or unlocks it last); Document Scan and R&amp;R Signature Capture File items follow their
    ''' events.
    ''' </summary>
    <Fact()>
    Public Sub StatusAndFileItemsFollowTheModules()
        Using s As New ShellSession()
            ' StatusUpdate only sets the text; nothing reaches the listener, as the log checked
            ' below shows.
            s.Module.Raise("StatusUpdate", New EventArgs(Of String)("Saving family"))
            Assert.Equal("Saving family", s.Status)
            ' WithLock True sets the text and locks the mouse, and False sets the text and unlocks
            ' it, which gives exactly LockMouse UnlockMouse in the log.
            s.Module.Raise("StatusUpdateWithLock", New EventArgs(Of String, Boolean)("Loading", True))
            Assert.Equal("Loading", s.Status)
            s.Module.Raise("StatusUpdateWithLock", New EventArgs(Of String, Boolean)("Ready", False))
            Assert.Equal("Ready", s.Status)
            Assert.Equal("LockMouse UnlockMouse", s.Listener.TakeLog())

            Dim scan As New ToolStripMenuItem("Document Scan") With {.Tag = "Document Scan"}
            ' && stands for one literal ampersand rather than a mnemonic; Text and Tag carry the
            ' same string.
            Dim signature As New ToolStripMenuItem("R&&R Signature Capture") With {.Tag = "R&&R Signature Capture"}
            s.Module.Raise("FileMenuUpdate", New EventArgs(Of ToolStripMenuItem)(scan))
            s.Module.Raise("FileMenuUpdate", New EventArgs(Of ToolStripMenuItem)(signature))
            ' Each event touches only its own item: disabling scan leaves signature enabled, and
            ' enabling scan again does not undo the signature's disable.
            s.Module.Raise("DocumentScanEnableDisable", New EventArgs(Of Boolean)(False))
            Assert.False(scan.Enabled)
            Assert.True(signature.Enabled)
            s.Module.Raise("SignatureCaptureEnableDisable", New EventArgs(Of Boolean)(False))
            s.Module.Raise("DocumentScanEnableDisable", New EventArgs(Of Boolean)(True))
            Assert.True(scan.Enabled)
            Assert.False(signature.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' DenyWriteAccess (SetDenyWriteAccess): menu items are matched by Tag at any depth (Save, Cut,
    ''' both Pastes, New Family, Create, NewVendor; Copy stays), toolbar items by tooltip (Save, New
    ''' Family, Add new vendor, New Appointment); False enables them again.
    ''' </summary>
    <Fact()>
    Public Sub DenyWriteAccessDisablesTheWritingItems()
        Using s As New ShellSession()
            ' The Tag carries the mnemonic, &Save, while the text is plain, because items are
            ' matched by Tag.
            Dim save As New ToolStripMenuItem("Save") With {.Tag = "&Save"}
            Dim family As New ToolStripMenuItem("Family")
            ' New Family sits in a submenu of View to show that the match reaches nested items.
            Dim newFamily As New ToolStripMenuItem("New") With {.Tag = "New Family"}
            family.DropDownItems.Add(newFamily)
            s.Module.Raise("FileMenuUpdate", New EventArgs(Of ToolStripMenuItem)(save))
            s.Module.Raise("MainMenuEdit", New EventArgs(Of String)("&Edit"))
            s.Module.Raise("MainMenuView", New EventArgs(Of String)("&View"))
            s.Module.Raise("ViewMenuUpdate", New EventArgs(Of ToolStripMenuItem)(family))
            Dim toolbar = s.Root.UIExtensionSites("MainToolbar")
            ' Print is the one tooltip outside the deny list, so it must stay enabled.
            Dim buttons = {"Save", "New Family", "Add new vendor", "New Appointment", "Print"}.Select(
                Function(tip) toolbar.Add(New ToolStripButton(tip) With {.ToolTipText = tip})).ToArray()
            ' The order for State is Save, New Family, then Edit's Cut, Copy, Paste and Paste,
            ' then the five toolbar buttons.
            Dim items = {save, newFamily}.Concat(s.TopMenu("&Edit").DropDownItems.OfType(Of ToolStripMenuItem)()).ToArray()
            Dim State = Function() String.Join("", items.Cast(Of ToolStripItem)().Concat(buttons).Select(Function(i) If(i.Enabled, "+", "-")))

            s.Module.Raise("DenyWriteAccess", New EventArgs(Of Boolean)(True))
            ' Read in that order, ---+------+ means Save, New Family and Cut off, Copy on, both
            ' Pastes and four buttons off, and Print on.
            Assert.Equal("---+------+", State())
            Assert.True(s.MenuItem("&File", "Change Clinic").Enabled)
            s.Module.Raise("DenyWriteAccess", New EventArgs(Of Boolean)(False))
            Assert.Equal("+++++++++++", State())
        End Using
    End Sub

    ''' <summary>
    ''' NotifyDetailProduct is a Background subscription: the module's raise returns at once while the
    ''' shell's message waits on another thread.
    ''' </summary>
    <Fact()>
    Public Sub NotifyDetailProductTellsFromABackgroundThread()
        Using s As New ShellSession()
            ' The raise returns without waiting for the box, so the timer is stopped at once and
            ' the box is found by polling instead.
            Dim timer = ShellSession.Driving(Sub() ShellSession.Answer("Wait State", "OK"))
            s.Module.Raise("NotifyDetailProduct", New EventArgs(Of Short)(1))
            timer.Dispose()
            Dim box As Form = Nothing
            ' Polls up to 50 times at 100 ms, five seconds in all, until the box exists with a
            ' handle, which InvokeRequired needs.
            For i As Integer = 1 To 50
                box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = "Wait State")
                If box IsNot Nothing AndAlso box.IsHandleCreated Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' InvokeRequired is True only when the box's handle was made on another thread, which
            ' shows the message came from the background subscription.
            Assert.True(box IsNot Nothing AndAlso box.InvokeRequired)
            Dim message As String = Nothing
            ' The box is answered through Invoke on its own thread, since its controls can only be
            ' used there; the message text comes back in the captured variable.
            box.Invoke(Sub() message = ShellSession.Answer("Wait State", "OK"))
            Assert.Equal("Food data is now available.", message)
        End Using
    End Sub

#End Region

#Region "Edit on the active view"

    ''' <summary>
    ''' Edit > Cut, Copy and Paste work on the focused field of the view shown in the main
    ''' workspace; a date picker's text box takes no paste, a read-only box only copies on a cut.
    ''' </summary>
    <Fact()>
    Public Sub EditMenuCutsCopiesAndPastesInTheActiveView()
        Using s As New ShellSession()
            s.Module.Raise("MainMenuEdit", New EventArgs(Of String)("&Edit"))
            ' The view is created through the root's SmartParts and shown in MainWorkspace;
            ' DoEvents lets the show finish before the text and focus are set.
            Dim view = s.Root.SmartParts.AddNew(Of ShellEntryView)()
            s.Root.Workspaces("MainWorkspace").Show(view)
            Application.DoEvents()
            view.Field.Text = "ABC123"
            ' Focus builds the ActiveControl chain through which the Edit commands reach the
            ' field.
            Focus(s, view, view.Field)
            view.Field.SelectAll()
            ' Cut on a full selection empties the field and puts ABC123 on the clipboard; two
            ' pastes at the caret then give ABC123ABC123.
            s.MenuItem("&Edit", "Cu&t").PerformClick()
            Assert.Equal("", view.Field.Text)
            Assert.Equal("ABC123", Clipboard.GetText())
            s.MenuItem("&Edit", "&Paste").PerformClick()
            s.MenuItem("&Edit", "&Paste").PerformClick()
            Assert.Equal("ABC123ABC123", view.Field.Text)
            view.Field.Select(0, 3)
            s.MenuItem("&Edit", "&Copy").PerformClick()
            Assert.Equal("ABC", Clipboard.GetText())

            ' Single throws unless the date picker holds exactly one TextBox, the part that gets
            ' focus here.
            Dim dateBox = view.Born.Controls.OfType(Of TextBox)().Single()
            Focus(s, view, dateBox)
            s.MenuItem("&Edit", "&Paste").PerformClick()
            ' The clipboard still holds ABC, yet the date box stays empty.
            Assert.Equal("", dateBox.Text)

            view.Notes.Text = "NOTE"
            Focus(s, view, view.Notes)
            view.Notes.SelectAll()
            ' On the read-only box, Cut copies NOTE but leaves the text in place.
            s.MenuItem("&Edit", "Cu&t").PerformClick()
            Assert.Equal("NOTE", view.Notes.Text)
            Assert.Equal("NOTE", Clipboard.GetText())
        End Using
    End Sub

    ''' <summary>
    ''' The paste checks by the field's accepted type (WICExtender): decimals, whole numbers of each
    ''' size, letters and digits, plain characters, no pipes or quotes; plain text passes.
    ''' </summary>
    <Theory()>
    <InlineData(AcceptedType.Decimal, "12.5", True)>
    <InlineData(AcceptedType.Decimal, "1x", False)>
    <InlineData(AcceptedType.DecimalNoPeriod, "12.5", False)>
    <InlineData(AcceptedType.Integer, "2147483648", False)>
    <InlineData(AcceptedType.Short, "40000", False)>
    <InlineData(AcceptedType.Byte, "256", False)>
    <InlineData(AcceptedType.AlphaNumeric, "AB12", True)>
    <InlineData(AcceptedType.AlphaNumeric, "AB-12", False)>
    <InlineData(AcceptedType.RegularCharacter, "café", False)>
    <InlineData(AcceptedType.NoPipesOrQuotes, "a,b", False)>
    <InlineData(AcceptedType.NoPipesOrQuotes, "a b", True)>
    <InlineData(AcceptedType.WeakString, "a|b", True)>
    Public Sub PasteIsCheckedByTheAcceptedType(ByVal accepted As AcceptedType, ByVal text As String, ByVal pasted As Boolean)
        Using s As New ShellSession()
            s.Module.Raise("MainMenuEdit", New EventArgs(Of String)("&Edit"))
            Dim view = s.Root.SmartParts.AddNew(Of ShellEntryView)()
            s.Root.Workspaces("MainWorkspace").Show(view)
            view.Extender.SetValueType(view.Field, accepted)
            Focus(s, view, view.Field)
            ' Each row's text goes straight to the clipboard; a refused paste leaves the field
            ' empty rather than partly filled.
            Clipboard.SetText(text)
            s.MenuItem("&Edit", "&Paste").PerformClick()
            ' Boundary rows: 2147483648 is one past the Integer maximum, 40000 is above the Short
            ' maximum 32767, and 256 is above the Byte maximum 255. 12.5 passes as Decimal but not
            ' as DecimalNoPeriod, and a,b is refused while WeakString lets a pipe through.
            Assert.Equal(If(pasted, text, ""), view.Field.Text)
        End Using
    End Sub

    ''' <summary>Makes the field the active control of the view, and the view that of the shell.</summary>
    Private Shared Sub Focus(ByVal s As ShellSession, ByVal view As ShellEntryView, ByVal field As Control)
        ' ContainerControl.ActiveControl refuses a control that is not among its descendants, so
        ' the view must already be shown inside the layout view and the field must be inside the
        ' view. The date box counts, being nested in Born.
        s.View.ActiveControl = view
        view.ActiveControl = field
    End Sub

#End Region

End Class

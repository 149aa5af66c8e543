Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Layout
Imports Xunit

''' <summary>The fields a business form puts on a base form, with their extender settings.</summary>
Public Class BaseFormFields
    ''' <summary>
    ''' Bound to the records' Amount in the constructor, so its text follows the binding source's
    ''' position: after one move next it shows "2", the second record's amount.
    ''' </summary>
    Public ReadOnly Amount As New TextBox With {.Left = 10, .Top = 120}
    ''' <summary>
    ''' The ampersand sits in a label placed inside Group rather than on the form, so the mnemonic
    ''' test covers nested labels; UseMnemonic is expected True before the form is shown and False
    ''' after.
    ''' </summary>
    Public ReadOnly Caption As New Label With {.Text = "R&D"}
    Public ReadOnly Group As New GroupBox With {.Left = 10, .Top = 150}
    ''' <summary>
    ''' Starts 200 wide at left 10; after the window is widened to 1000 the stretch test expects
    ''' 1000 - 40 = 960, so its right edge lands at 10 + 960 = 970, 30 short of the window's edge.
    ''' </summary>
    Public ReadOnly Grid As New WICDataGridView With {.Left = 10, .Top = 260, .Width = 200, .Height = 60}
    ''' <summary>
    ''' Bar and FixedBar share position, width and back color and differ only in the never-resize
    ''' setting, so the stretch test isolates that setting: Bar grows to the window width minus 40,
    ''' FixedBar stays at 100.
    ''' </summary>
    Public ReadOnly Bar As New Label With {.Left = 10, .Top = 330, .Width = 100, .BackColor = SystemColors.GradientActiveCaption}
    Public ReadOnly FixedBar As New Label With {.Left = 10, .Top = 360, .Width = 100, .BackColor = SystemColors.GradientActiveCaption}
    ''' <summary>
    ''' Choice gets no accepted type from the extender, yet the tests expect WeakString for it, the
    ''' form's answer for a field the extender never set.
    ''' </summary>
    Public ReadOnly Choice As New ComboBox With {.Left = 150, .Top = 120}
    Public ReadOnly WicChoice As New WICComboBox With {.Left = 300, .Top = 120}
    Public ReadOnly Day As New WICDateTimePicker With {.Left = 450, .Top = 120}
    ''' <summary>
    ''' Three records with amounts 1, 2 and 3, position 0 at the start; the navigator tests rely on
    ''' this count, which reaches 4 after Add New because the delete hook removes nothing.
    ''' </summary>
    Public ReadOnly Records As New BindingSource(New List(Of AmountRecord) From {
        New AmountRecord With {.Name = "A", .Amount = 1}, New AmountRecord With {.Name = "B", .Amount = 2},
        New AmountRecord With {.Name = "C", .Amount = 3}}, Nothing)

    ''' <summary>
    ''' Runs from each test form's field initializer, so it receives the form and extender before
    ''' the derived constructor body runs.
    ''' </summary>
    Public Sub New(ByVal form As Form, ByVal extender As WICExtender)
        ' Caption goes into Group before Group joins the form, so the only label with an ampersand
        ' is reachable solely through Group's own controls.
        Group.Controls.Add(Caption)
        form.Controls.AddRange(New Control() {Amount, Group, Grid, Bar, FixedBar, Choice, WicChoice, Day})
        extender.SetValueType(Amount, AcceptedType.Integer)
        ' Only FixedBar is marked, so any other bar the base form stretches is expected to follow
        ' the window.
        extender.SetNeverResize(FixedBar, True)
        Amount.DataBindings.Add("Text", Records, "Amount")
    End Sub
End Class

''' <summary>
''' The plain base form with the shared fields; the Extender initializer precedes Fields, and VB
''' runs field initializers in declaration order, so Fields never receives Nothing.
''' </summary>
Public Class TestPlainForm
    Inherits BaseClass_Form
    Friend WithEvents Extender As New WICExtender()
    Public ReadOnly Fields As BaseFormFields = New BaseFormFields(Me, Extender)
End Class

''' <summary>
''' Same fields on the header base form.
''' </summary>
Public Class TestHeaderForm
    Inherits BaseClass_Header_Form
    Friend WithEvents Extender As New WICExtender()
    Public ReadOnly Fields As BaseFormFields = New BaseFormFields(Me, Extender)
End Class

''' <summary>
''' Same fields on the popup base form, whose status strip the mnemonic test also measures.
''' </summary>
Public Class TestPopup
    Inherits BaseClass_Simple_Popup
    Friend WithEvents Extender As New WICExtender()
    Public ReadOnly Fields As BaseFormFields = New BaseFormFields(Me, Extender)
End Class

''' <summary>A business form on the navigator base form: its hooks log what reached them.</summary>
Public Class TestNavigatorForm
    Inherits BaseClass_Navigator_Form
    Friend WithEvents Extender As New WICExtender()
    Public ReadOnly Fields As BaseFormFields = New BaseFormFields(Me, Extender)
    ''' <summary>
    ''' Each hook appends a word here; the navigator test compares the whole joined list, so both
    ''' order and count of hook calls matter.
    ''' </summary>
    Public ReadOnly Log As New List(Of String)

    ''' <summary>
    ''' Runs after the field initializers, so Fields.Records already exists when it becomes the
    ''' navigator's binding source, shown by record Name.
    ''' </summary>
    Public Sub New()
        NavigatorControl.DisplayMember = "Name"
        NavigatorControl.BindingSource = Fields.Records
    End Sub

    ''' <summary>
    ''' Each click hook lets the base run first and logs afterwards, so anything the base triggers
    ''' that another override logs lands before this word in the log.
    ''' </summary>
    Protected Overrides Sub OnMoveNextItemClick()
        MyBase.OnMoveNextItemClick()
        Log.Add("next")
    End Sub
    Protected Overrides Sub OnMovePreviousItemClick()
        MyBase.OnMovePreviousItemClick()
        Log.Add("previous")
    End Sub
    Protected Overrides Sub OnEditItemClick()
        MyBase.OnEditItemClick()
        Log.Add("edit")
    End Sub
    Protected Overrides Sub OnAddNewItemClick()
        MyBase.OnAddNewItemClick()
        Log.Add("add")
    End Sub
    ''' <summary>
    ''' Logs and agrees to the addition; the test expects "adding" before "add", and "add" is logged
    ''' only after the base add-new handler returns.
    ''' </summary>
    Protected Overrides Function OnAddingNew() As Boolean
        Log.Add("adding")
        Return True
    End Function
    ''' <summary>
    ''' Reports success without touching Records, so the navigator leaves editing mode while the
    ''' record count stays at 3.
    ''' </summary>
    Protected Overrides Function DeleteItem() As Boolean
        Log.Add("delete")
        Return True
    End Function
    ''' <summary>
    ''' Logs only, without calling the base; the test expects it once before each of next, previous
    ''' and add, plus once more at the start.
    ''' </summary>
    Protected Overrides Sub OverrideSecurity()
        Log.Add("override")
    End Sub
    ''' <summary>
    ''' The yyyy-MM-dd format keeps the log independent of the culture's short date format, which
    ''' the test uses to type the date.
    ''' </summary>
    Protected Overrides Sub OnDateEntered(ByVal value As Date)
        Log.Add("date " & value.ToString("yyyy-MM-dd"))
    End Sub
End Class

''' <summary>
''' Mirrors TestNavigatorForm; only the adding-new hook differs, because this base form takes its
''' answer through event data.
''' </summary>
Public Class TestHeaderNavigatorForm
    Inherits BaseClass_HeaderNavigator_Form
    Friend WithEvents Extender As New WICExtender()
    Public ReadOnly Fields As BaseFormFields = New BaseFormFields(Me, Extender)
    Public ReadOnly Log As New List(Of String)

    Public Sub New()
        NavigatorControl.DisplayMember = "Name"
        NavigatorControl.BindingSource = Fields.Records
    End Sub

    Protected Overrides Sub OnMoveNextItemClick()
        MyBase.OnMoveNextItemClick()
        Log.Add("next")
    End Sub
    Protected Overrides Sub OnMovePreviousItemClick()
        MyBase.OnMovePreviousItemClick()
        Log.Add("previous")
    End Sub
    Protected Overrides Sub OnEditItemClick()
        MyBase.OnEditItemClick()
        Log.Add("edit")
    End Sub
    Protected Overrides Sub OnAddNewItemClick()
        MyBase.OnAddNewItemClick()
        Log.Add("add")
    End Sub
    ''' <summary>
    ''' The answer goes back through e.Data rather than a return value; True lets the addition
    ''' proceed as the Function form does.
    ''' </summary>
    Protected Overrides Sub OnAddingNew(ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))
        Log.Add("adding")
        e.Data = True
    End Sub
    Protected Overrides Function DeleteItem() As Boolean
        Log.Add("delete")
        Return True
    End Function
    Protected Overrides Sub OverrideSecurity()
        Log.Add("override")
    End Sub
    Protected Overrides Sub OnDateEntered(ByVal value As Date)
        Log.Add("date " & value.ToString("yyyy-MM-dd"))
    End Sub
End Class

Public Class LibraryFormsTests

    ''' <summary>
    ''' The form is late bound (Object), so any navigator base form works; the named button is read
    ''' from the navigator's field of that name.
    ''' </summary>
    Private Shared Function NavButton(ByVal form As Object, ByVal name As String) As Button
        Return ProgramStart.Field(Of Button)(form.NavigatorControl, name)
    End Function

    ''' <summary>
    ''' A business form on a navigator base form, built by a work item and shown in the
    ''' shell's deck with add, edit and delete rights: the navigator's buttons move the records and
    ''' reach the form's hooks, the fields turn read only on a move and editable on Edit and Add
    ''' (the navigator's own buttons keep to the navigator's state), a successful delete resets
    ''' the navigator, a typed date reaches OnDateEntered.
    ''' </summary>
    <Theory()>
    <InlineData(GetType(TestNavigatorForm))>
    <InlineData(GetType(TestHeaderNavigatorForm))>
    Public Sub NavigatorFormButtonsMoveRecordsAndReachTheHooks(ByVal formType As Type)
        Dim root As WorkItem = Nothing
        ' ProgramStart.MainWindow fills root by reference and returns the shell form, which the
        ' Finally block closes even when an assertion fails.
        Dim shellForm = ProgramStart.MainWindow(root)
        Try
            Dim form As Object = root.Items.AddNew(formType, Nothing)
            ' Rights are set before Show; the rights test shows they reach the navigator's buttons
            ' only when the form is shown.
            form.CanAdd = True
            form.CanEdit = True
            form.CanDelete = True
            root.Workspaces("MainWorkspace").Show(form)
            ' Lets pending window messages run so the shown form's setup finishes before any
            ' button is read.
            Application.DoEvents()
            Dim fields As BaseFormFields = form.Fields
            Dim navigator As NavigatorUserControl = form.NavigatorControl
            ' editable and locked are not opposites: each demands all four fields in one state, so
            ' a half-locked form fails both checks.
            Dim editable = Function() Not fields.Amount.ReadOnly AndAlso fields.Choice.Enabled AndAlso fields.WicChoice.Enabled AndAlso Not fields.Day.ReadOnly
            Dim locked = Function() fields.Amount.ReadOnly AndAlso Not fields.Choice.Enabled AndAlso Not fields.WicChoice.Enabled AndAlso fields.Day.ReadOnly

            Assert.True(NavButton(form, "btnEdit").Enabled)
            NavButton(form, "btnMoveNext").PerformClick()
            ' Position 0 to 1 selects the second record, whose amount 2 the bound text box then
            ' shows.
            Assert.Equal(1, fields.Records.Position)
            Assert.Equal("2", fields.Amount.Text)
            Assert.True(locked())
            NavButton(form, "btnMovePrevious").PerformClick()
            Assert.Equal(0, fields.Records.Position)

            NavButton(form, "btnEdit").PerformClick()
            Assert.True(editable())
            ' While editing, moving is blocked so an edit cannot be left by navigation.
            Assert.False(NavButton(form, "btnMoveNext").Enabled)
            NavButton(form, "btnDelete").PerformClick()
            ' The delete hook returned True, so the navigator leaves editing, relocks the fields
            ' and re-enables moving.
            Assert.False(navigator.CurrentlyEditing)
            Assert.True(locked())
            Assert.True(NavButton(form, "btnMoveNext").Enabled)

            NavButton(form, "btnAddNew").PerformClick()
            ' 3 records plus the new one give 4, which also shows the successful delete removed
            ' nothing.
            Assert.Equal(4, fields.Records.Count)
            Assert.True(editable())

            Dim dateBox = ProgramStart.Field(Of TextBox)(navigator, "txtDate")
            ' Add New left the navigator adding with navigation off; these are reset so the date
            ' box's Enter is handled as a date entry.
            navigator.CurrentlyAdding = False
            navigator.EnableNavigation = True
            dateBox.Text = New Date(2024, 3, 5).ToShortDateString()
            ' OnKeyDown is protected on Control, so reflection raises an Enter key press directly
            ' on the navigator's date box.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(dateBox, {New KeyEventArgs(Keys.Enter)})

            ' The full hook order for both form types; the OnAddingNew variants differ but log the
            ' same word.
            Assert.Equal("override,override,next,override,previous,edit,delete,override,adding,add,date 2024-03-05", String.Join(",", CType(form.Log, List(Of String))))
        Finally
            shellForm.Close()
        End Try
    End Sub

    ''' <summary>The form's add, edit and delete rights reach the navigator's buttons when the form is shown.</summary>
    <Theory()>
    <InlineData(GetType(TestNavigatorForm), True, False, False)>
    <InlineData(GetType(TestNavigatorForm), False, True, False)>
    <InlineData(GetType(TestNavigatorForm), False, False, True)>
    <InlineData(GetType(TestHeaderNavigatorForm), False, True, False)>
    Public Sub NavigatorFormsPassTheirRightsToTheNavigator(ByVal formType As Type, ByVal canAdd As Boolean, ByVal canEdit As Boolean, ByVal canDelete As Boolean)
        ' Built without a work item or shell; Using disposes the form after the checks.
        Using form As Form = CType(Activator.CreateInstance(formType), Form)
            ' CanAdd and its siblings are not on Form, so the calls go through late binding on
            ' Object.
            CObj(form).CanAdd = canAdd
            CObj(form).CanEdit = canEdit
            CObj(form).CanDelete = canDelete
            form.Show()
            Application.DoEvents()
            ' Each data row grants exactly one right, so each button must match its own right and
            ' not merely be enabled.
            Assert.Equal(canAdd, NavButton(form, "btnAddNew").Enabled)
            Assert.Equal(canEdit, NavButton(form, "btnEdit").Enabled)
            Assert.Equal(canDelete, NavButton(form, "btnDelete").Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Every base form reads a field's accepted type from the form's WICExtender and, once shown,
    ''' shows ampersands in labels (nested ones too) as typed; it raises Shown and FormClosing.
    ''' </summary>
    <Theory()>
    <InlineData(GetType(TestPlainForm))>
    <InlineData(GetType(TestHeaderForm))>
    <InlineData(GetType(TestNavigatorForm))>
    <InlineData(GetType(TestHeaderNavigatorForm))>
    <InlineData(GetType(TestPopup))>
    Public Sub BaseFormsReadTheExtenderAndShowAmpersandsInLabels(ByVal formType As Type)
        Using form As Form = CType(Activator.CreateInstance(formType), Form)
            Dim fields As BaseFormFields = CObj(form).Fields
            ' Before Show the label still has the default mnemonic handling; the later check shows
            ' that showing the form turns it off.
            Assert.True(fields.Caption.UseMnemonic)
            Dim raised As New List(Of String)
            AddHandler form.Shown, Sub() raised.Add("Shown")
            AddHandler form.FormClosing, Sub() raised.Add("FormClosing")
            form.Show()
            Application.DoEvents()
            Assert.False(fields.Caption.UseMnemonic)
            ' Amount's Integer comes from the extender setting made in BaseFormFields.
            Assert.Equal(AcceptedType.Integer, CObj(form).GetAcceptedType(fields.Amount))
            Assert.Equal(AcceptedType.WeakString, CObj(form).GetAcceptedType(fields.Choice))
            If TypeOf form Is TestPopup Then
                Dim strip = ProgramStart.Field(Of StatusStrip)(form, "barBaseStatus")
                ' The popup's status label must end inside the strip's display area, checked from
                ' its right edge.
                Assert.InRange(CType(form, TestPopup).lblBaseStatus.Bounds.Right, 0, strip.DisplayRectangle.Right)
            End If
            ' Closing inside Using raises FormClosing before disposal, so the list records Shown
            ' then FormClosing, in that order.
            form.Close()
            Assert.Equal({"Shown", "FormClosing"}, raised)
        End Using
    End Sub

    ''' <summary>
    ''' The base forms with a header: the header shows ampersands as typed; widening the window
    ''' stretches grids and header bars to 30 pixels short of the right edge, except a bar the
    ''' extender marks never-resize; the navigators follow the window's width.
    ''' </summary>
    <Theory()>
    <InlineData(GetType(TestPlainForm))>
    <InlineData(GetType(TestHeaderForm))>
    <InlineData(GetType(TestNavigatorForm))>
    <InlineData(GetType(TestHeaderNavigatorForm))>
    Public Sub BaseFormsStretchGridsAndHeaderBarsWithTheWindow(ByVal formType As Type)
        Using form As Form = CType(Activator.CreateInstance(formType), Form)
            Dim fields As BaseFormFields = CObj(form).Fields
            CObj(form).HeaderText = "R&D"
            ' The setter doubles the ampersand, so the header shows "R&D" literally instead of
            ' underlining D.
            Assert.Equal("R&&D", CObj(form).HeaderText)
            form.Show()
            form.Width = 1000
            ' DoEvents lets the resize handling run before widths are read.
            Application.DoEvents()
            ' With the window at 1000 the grid is expected at 960; the bar follows the same rule.
            Assert.Equal(form.Width - 40, fields.Grid.Width)
            Assert.Equal(form.Width - 40, fields.Bar.Width)
            Assert.Equal(100, fields.FixedBar.Width)
            If TypeOf form Is BaseClass_Navigator_Form OrElse TypeOf form Is BaseClass_HeaderNavigator_Form Then
                ' Only the navigator base forms have a navigator, and it is expected to span the
                ' full window width.
                Assert.Equal(form.Width, CType(CObj(form).NavigatorControl, Control).Width)
            End If
        End Using
    End Sub

End Class

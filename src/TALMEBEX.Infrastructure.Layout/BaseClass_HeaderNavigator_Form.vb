Imports TALMEBEX.Infrastructure.Control

''' <summary>
''' Base form that adds the record navigator above the header. It turns navigator clicks into
''' overridable On... methods, switches input fields between editable and read-only, and passes
''' rights to the navigator.
''' </summary>
Public Class BaseClass_HeaderNavigator_Form
    Protected _enableValidate As Boolean
    Protected _anyError As Boolean

#Region "Constructor"
    Public Sub New()
        ' Moves the Header Panel to the back.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        pnlHeader.SendToBack()

    End Sub
#End Region

#Region "Properties"
    Public Property PenVisible() As Boolean
        Get
            Return baseNavigatorUserControl.PenVisible
        End Get
        Set(ByVal value As Boolean)
            baseNavigatorUserControl.PenVisible = value
        End Set
    End Property
    Public WriteOnly Property EnableNavigation(ByVal enable As Boolean)
        Set(ByVal value)
            baseNavigatorUserControl.EnableNavigation = enable
        End Set
    End Property
    Public ReadOnly Property NavigatorControl() As NavigatorUserControl
        Get
            Return baseNavigatorUserControl
        End Get
    End Property
#End Region

#Region "Event Handlers"
    Private Sub baseNavigatorUserControl_AddingNew(ByVal sender As Object, ByVal e As Infrastructure.Interface.EventArgs(Of Boolean)) Handles baseNavigatorUserControl.AddingNew
        'Pass the navigator's AddingNew notification on to derived forms
        OnAddingNew(e)
    End Sub
    Private Sub baseNavigatorUserControl_AddNewItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.AddNewItemClick
        OnAddNewItemClick()
    End Sub
    Private Sub baseNavigatorUserControl_DateEntered(ByVal sender As Object, ByVal e As Infrastructure.Interface.EventArgs(Of DateTime)) Handles baseNavigatorUserControl.DateEntered
        'Pass the entered date on so that a derived form can use it to filter the records for navigation
        OnDateEntered(e.Data)
    End Sub
    Private Sub baseNavigatorUserControl_DeleteItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.DeleteItemClick
        OnDeleteItemClick()
    End Sub
    Private Sub baseNavigatorUserControl_EditItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.EditItemClick
        OnEditItemClick()
    End Sub
    Private Sub baseNavigatorUserControl_MoveNextItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.MoveNextItemClick
        OnMoveNextItemClick()
    End Sub
    Private Sub baseNavigatorUserControl_MovePreviousItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.MovePreviousItemClick
        OnMovePreviousItemClick()
    End Sub
    Private Sub baseNavigatorUserControl_Refocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.Refocus
        OnRefocus()
        ' This runs after OnRefocus, so the navigator gets the error flag as it stands once focus
        ' has moved away and back.
        DirectCast(sender, NavigatorUserControl).AnyError = _anyError
    End Sub
    Private Sub baseNavigatorUserControl_cboNavigator_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.cboNavigatorSelectedIndexChanged
        OnCboNavigatorSelectedIndexChanged()
    End Sub
    ''' <summary>
    ''' Both the navigator and bngPrimary raise DoValidation, and both go through txtFocus.
    ''' </summary>
    Private Sub baseNavigatorUserControl_DoValidation(ByVal sender As Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.DoValidation, bngPrimary.DoValidation
        'This needs to be called to trigger form focus from navigator
        'When the form is validated through navigator, lookup exit or other methods, the control loses the focus, so validation can be done when the focus is set
        txtFocus.Focus()
    End Sub
#End Region

#Region "Methods"

#Region "Form View Methods"
    Private Sub BaseClass_HeaderNavigator_Form_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        'Hook up the form size change handler with the size of both the header and navigator

        'Convenience variables
        Dim currentSize As Size = Me.Size
        Dim currentWidth As Integer = currentSize.Width
        Dim currentNavigatorSize As Size = Me.baseNavigatorUserControl.Size
        Dim currentHeaderSize As Size = pnlHeader.Size

        'Set the new Width to the current form's draggable size
        currentNavigatorSize.Width = currentWidth
        currentHeaderSize.Width = currentWidth

        'Reset the size of the navigator ONLY IF the current size is greater than the Minimum Size
        If currentNavigatorSize.Width >= baseNavigatorUserControl.MinimumSize.Width Then
            Me.baseNavigatorUserControl.Size = currentNavigatorSize
        End If
        If currentHeaderSize.Width >= pnlHeader.MinimumSize.Width Then
            pnlHeader.Size = currentHeaderSize
        End If
    End Sub
    ''' <summary>
    ''' Hook for derived forms; the base does nothing with the entered date.
    ''' </summary>
    Protected Overridable Sub OnDateEntered(ByVal value As DateTime)

    End Sub
    Protected Overrides Sub SetSecurity()
        baseNavigatorUserControl.SetSecurity(CanAdd, CanEdit, CanDelete)
    End Sub
    Protected Overridable Sub OnEditItemClick()
        ' Focus on the txtFocus Control prior to setting the control as not "ReadOnly"
        ' Set _enableValidate to True and allow the validations required on form but within DataControls.
        ' Set Controls as Active
        txtFocus.Focus()
        _enableValidate = True
        MakeReadOnly(False)
    End Sub
    Protected Overridable Sub OnAddNewItemClick()
        'Properly response to AddNewItemClick from the navigator
        'Sets the controls to accept information from the user
        txtFocus.Focus()
        _enableValidate = True
        MakeReadOnly(False)
    End Sub

    ' Make sure the Data records no longer exists in the GUI and reinitialize the GUI
    Protected Sub OnDeleteItemClick()
        ' The base DeleteItem never assigns a result, so it returns False. Unless a derived form
        ' overrides it, nothing below runs and the screen stays as it was.
        If DeleteItem() Then
            ' Adding and editing flags are cleared so the navigator treats the screen as browsing
            ' again.
            baseNavigatorUserControl.EnablePen(False)
            baseNavigatorUserControl.CurrentlyAdding = False
            baseNavigatorUserControl.CurrentlyEditing = False

            ' SetSecurity re-applies the add/edit/delete rights first. OverrideSecurity then runs
            ' last so a derived form's adjustments are not overwritten.
            SetSecurity()
            ' Turn off validations, set all the controls in the window as ReadOnly and re-enable navigation.
            _enableValidate = False
            MakeReadOnly(True)
            ' Navigation is switched back on only after a successful delete.
            baseNavigatorUserControl.EnableNavigation = True
            OverrideSecurity()
        End If
    End Sub
    ''' <summary>
    ''' Hook that runs after SetSecurity so a derived form can change the rights just applied.
    ''' </summary>
    Protected Overridable Sub OverrideSecurity()

    End Sub
    Protected Overridable Function DeleteItem() As Boolean
    End Function
    Protected Overridable Sub OnMoveNextItemClick()
        ' Load the next record on the record
        _enableValidate = False
        baseNavigatorUserControl.OnMoveNextItemClick()
        MakeReadOnly(True)
        SetSecurity()
        OverrideSecurity()
    End Sub
    Protected Overridable Sub OnMovePreviousItemClick()
        ' Load the Previous record on the record
        _enableValidate = False
        baseNavigatorUserControl.OnMovePreviousItemClick()
        MakeReadOnly(True)
        SetSecurity()
        OverrideSecurity()
    End Sub
    Protected Overridable Sub OnCboNavigatorSelectedIndexChanged()
        'Ensures that the validator is reinitialized when the index is changed as a result of populating the combo box.
        _enableValidate = False
        baseNavigatorUserControl.OnCboNavigatorSelectedIndexChanged()
        ' Every record change ends the same way: lock the fields, then SetSecurity, then
        ' OverrideSecurity.
        MakeReadOnly(True)
        SetSecurity()
        OverrideSecurity()
    End Sub
    Protected Overridable Sub MakeReadOnly(ByVal value As Boolean)
        ' Starts from the form itself, so every field on the screen is covered.
        MakeReadOnly(Me, value)
    End Sub
    Protected Sub MakeReadOnly(ByVal ctl As System.Windows.Forms.Control, ByVal value As Boolean)
        For Each subctl As System.Windows.Forms.Control In ctl.Controls
            ' The match is on the exact runtime type name, ignoring case. Classes derived from
            ' these types, other than those listed, are left untouched.
            Select Case subctl.GetType.ToString.ToLower
                Case "System.Windows.Forms.TextBox".ToLower
                    Dim ctlTextbox = DirectCast(subctl, TextBox)
                    ctlTextbox.ReadOnly = value
                    ctlTextbox.TabStop = Not value
                    ' Clearing undo when locking stops an undo from bringing back text typed
                    ' before the record was saved or changed.
                    If value = True Then ctlTextbox.ClearUndo()
                Case "System.Windows.Forms.MaskedTextBox".ToLower
                    Dim ctlMaskedTextbox = DirectCast(subctl, MaskedTextBox)
                    ctlMaskedTextbox.ReadOnly = value
                    ctlMaskedTextbox.TabStop = Not value
                    If value = True Then ctlMaskedTextbox.ClearUndo()
                Case "System.Windows.Forms.ComboBox".ToLower
                    Dim ctlCombo = DirectCast(subctl, ComboBox)
                    ' ComboBox has no ReadOnly, so it is disabled instead.
                    ctlCombo.Enabled = Not value
                    ctlCombo.TabStop = Not value
                Case "System.Windows.Forms.Button".ToLower
                    Dim ctlButton = DirectCast(subctl, Button)
                    ctlButton.Enabled = Not value
                    ctlButton.TabStop = Not value
                Case "System.Windows.Forms.DataGridView".ToLower
                    Dim ctlDgv = DirectCast(subctl, DataGridView)
                    ctlDgv.ReadOnly = value
                    ctlDgv.TabStop = Not value
                Case "TALMEBEX.Infrastructure.Control.WICComboBox".ToLower
                    Dim ctlWicCombo = DirectCast(subctl, WICComboBox)
                    ctlWicCombo.Enabled = Not value
                    ctlWicCombo.TabStop = Not value
                Case "TALMEBEX.Infrastructure.Control.WICDataGridView".ToLower
                    Dim ctlWicDgv = DirectCast(subctl, WICDataGridView)
                    ctlWicDgv.ReadOnly = value
                    ctlWicDgv.TabStop = Not value
                Case "TALMEBEX.Infrastructure.Control.WICDateTimePicker".ToLower
                    Dim ctlWicDtm = DirectCast(subctl, WICDateTimePicker)
                    ctlWicDtm.ReadOnly = value
                    ctlWicDtm.TabStop = Not value
                Case "System.Windows.Forms.CheckBox".ToLower
                    'Included CheckBox and RadioButton readonly for the sake of disabling entry
                    'CheckBox's ReadOnly property is protected, so don't have access
                    'So use enabled and TabStop properties
                    Dim ctlCheckBox = DirectCast(subctl, CheckBox)
                    ctlCheckBox.Enabled = Not value
                    ctlCheckBox.TabStop = Not value
                Case "System.Windows.Forms.RadioButton".ToLower
                    'Included CheckBox and RadioButton readonly for the sake of disabling entry
                    'RadioButton's ReadOnly property is protected don't have access
                    'So use enabled and TabStop properties
                    Dim ctlRadioButton = DirectCast(subctl, RadioButton)
                    ctlRadioButton.Enabled = Not value
                    ctlRadioButton.TabStop = Not value
                Case "TALMEBEX.Infrastructure.Control.YesNoType".ToLower
                    Dim ctlYesNo = DirectCast(subctl, YesNoType)
                    ctlYesNo.ReadOnly = value
                    ctlYesNo.TabStop = Not value
            End Select

            ' Recursion reaches fields inside panels, group boxes and other containers at any
            ' depth.
            If subctl.HasChildren Then
                MakeReadOnly(subctl, value)
            End If
        Next
    End Sub
    Protected Overridable Sub OnRefocus()
        'The ActiveControl is the most recently focused control
        'Focus on txtFocus, then return the focus to the control that was active before
        Dim currentActiveControl = Me.ActiveControl
        ' Moving focus to txtFocus and back makes the active control leave and re-enter.
        ' ActiveControl may be Nothing, for example when nothing has focus yet.
        txtFocus.Focus()
        If Not currentActiveControl Is Nothing Then
            currentActiveControl.Focus()
        End If
    End Sub
    Protected Overridable Sub OnAddingNew(ByVal e As Infrastructure.Interface.EventArgs(Of Boolean))

    End Sub
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        ' Rights are applied only once the form is shown, after _viewShown is set. Derived
        ' SetSecurity code can therefore tell whether the view is visible.
        txtFocus.Focus()
        _viewShown = True
        SetSecurity()
        OverrideSecurity()
    End Sub
#End Region

#End Region

End Class

Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Control

''' <summary>
''' Adds a record navigator whose add, edit, delete, move and date events are passed to overridable
''' hooks.
''' </summary>
Public Class BaseClass_Navigator_Form
    Inherits BaseClass_Form
    Protected _enableValidate As Boolean

#Region " Constructors "

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' The enable argument is what gets applied, and the assigned value is ignored. Usage:
    ''' EnableNavigation(True) = Nothing.
    ''' </summary>
    Public WriteOnly Property EnableNavigation(ByVal enable As Boolean) As Object
        Set(ByVal value As Object)
            baseNavigatorUserControl.EnableNavigation = enable
        End Set
    End Property

    Public ReadOnly Property NavigatorControl() As NavigatorUserControl
        Get
            Return baseNavigatorUserControl
        End Get
    End Property

    ''' <summary>
    ''' Indicates the visibility of TALMEBEX's placeholder control the TALMEBEX_PEN. This is used to 
    ''' access PEN's code to trace referenced documents in the Form on which it resides.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property PenVisible() As Boolean
        Get
            Return baseNavigatorUserControl.PenVisible
        End Get
        Set(ByVal Value As Boolean)
            baseNavigatorUserControl.PenVisible = Value
        End Set
    End Property

#End Region

#Region " Methods "

    Private Sub baseNavigatorUserControl_AddingNew(ByVal sender As Object, ByVal e As [Interface].EventArgs(Of Boolean)) Handles baseNavigatorUserControl.AddingNew
        ' The hook's result is handed back to the navigator through e.Data.
        e.Data = OnAddingNew()
    End Sub

    Private Sub baseNavigatorUserControl_AddNewItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.AddNewItemClick
        OnAddNewItemClick()
    End Sub

    Private Sub baseNavigatorUserControl_DateEntered(ByVal sender As Object, ByVal e As [Interface].EventArgs(Of Date)) Handles baseNavigatorUserControl.DateEntered
        OnDateEntered(e.Data)
    End Sub

    Private Sub baseNavigatorUserControl_DeleteItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.DeleteItemClick
        OnDeleteItemClick()
    End Sub

    Private Sub baseNavigatorUserControl_EditItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.EditItemClick
        OnEditItemClick()
    End Sub

    Private Sub baseNavigatorUserControl_MoveNextItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.MoveNextItemClick
        OnMoveNextItemClick()
    End Sub

    Private Sub baseNavigatorUserControl_MovePreviousItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.MovePreviousItemClick
        OnMovePreviousItemClick()
    End Sub

    Private Sub baseNavigatorUserControl_Refocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.Refocus
        OnRefocus()
    End Sub

    Private Sub baseNavigatorUserControl_cboNavigator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.cboNavigatorSelectedIndexChanged
        OnCboNavigatorSelectedIndexChanged()
    End Sub

    Private Sub baseNavigatorUserControl_DoValidation(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles baseNavigatorUserControl.DoValidation
        ' Moving focus to the off-screen txtFocus makes the control that had focus raise its
        ' Validating and Validated events.
        Me.txtFocus.Focus()
    End Sub

    ''' <summary>
    ''' This code added to accomodate subforms that are resized via maximize at the top level.
    ''' This code resizes the navigator control to match the form size.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BaseClass_Navigator_Form_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Me.Size is the outer size of the form. For example, a form 1024 wide gives a navigator
        ' 1024 wide. Widths below the navigator's MinimumSize (800 in the designer) leave its size
        ' unchanged.
        Dim formSize As Size
        Dim ctrlSize As Size
        formSize = Me.Size
        ctrlSize = Me.baseNavigatorUserControl.Size
        ctrlSize.Width = formSize.Width
        If (ctrlSize.Width >= baseNavigatorUserControl.MinimumSize.Width) Then
            Me.baseNavigatorUserControl.Size = ctrlSize
        End If
    End Sub

    ''' <summary>
    ''' This method makes each control on a form read only in unit subclasses.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' To make a unit subclass readonly OR add/editable just call MakeReadOnly.
    ''' Example:
    ''' MakeReadOnly(TRUE) ....... for readonly
    ''' MakeReadOnly(FALSE) ...... for add/edit
    ''' </remarks>
    Protected Overridable Function OnAddingNew() As Boolean
        ' By default a new item starts read only and False is returned. Override this to allow
        ' adding.
        MakeReadOnly(True)
        Return False
    End Function

    ''' <summary>
    ''' This method can be overriden by derived classes to handle specific DateEntered actions.
    ''' </summary>
    ''' <param name="value">The date to check.</param>
    ''' <remarks></remarks>
    Protected Overridable Sub OnDateEntered(ByVal value As Date)
        ' do nothing at this level
    End Sub

    ''' <summary>
    ''' Sets appropriate security on the base class.
    ''' </summary>
    ''' <remarks>
    ''' First call the base class and then overload this method in a specific form type
    '''   i.e. BaseUnitForm, BaseListForm, BaseSearchForm etc. and call this method again
    '''   at the end of the overloaded method.
    ''' 
    ''' 1) Hides the form if the user does not have view permissions.
    ''' 2) The form's menu is turned on and off depending on access rights.
    ''' </remarks>
    Protected Overrides Sub SetSecurity()
        ' Only the add, edit and delete flags reach the navigator. Derived forms call this before
        ' OverrideSecurity so that their changes win.
        baseNavigatorUserControl.SetSecurity(CanAdd, CanEdit, CanDelete)
    End Sub

    ''' <summary>
    ''' This method will allow the form to edit a record.  First it will focus on txtFocus and enable validation.
    ''' Of the data entry person messes up, the focus is set on txtFocus so next control can be programmatically selected.
    ''' Next the record is set so users can change it.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub OnEditItemClick()
        ' Focus moves away first, so the current control validates before fields become editable.
        Me.txtFocus.Focus()
        Me._enableValidate = True
        MakeReadOnly(False)
    End Sub


    ''' <summary>
    ''' This method will allow the form to add a record.  First it will focus on txtFocus and enable validation.
    ''' Of the data entry person messes up, the focus is set on txtFocus so next control can be programmatically selected.
    ''' Next the record is set so users can change it.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub OnAddNewItemClick()
        Me.txtFocus.Focus()
        Me._enableValidate = True
        MakeReadOnly(False)
    End Sub

    ''' <summary>
    ''' This method will delete the recourd that the user displays in the grid.  It then calls DeleteItem which is a virtual method.
    ''' If the record was successfully deleted base class properties in the navigator must be reset. First the IsPen enabled is disabled.
    ''' Next the CurrentAdding and CurrentEdit are both set to false since these actions are not completed in a delete.  Then SetSecurity
    ''' is called at this level to reset the navigator controls, especially the add and remove buttons.  Validation is set false since we
    ''' are not adding or editing.  Validation is so no exception is thrown when the popup comes up and the user selects no.
    ''' MakeReadOnly is set so the user cannot add, edit or remove with deleted items.  The form then sets the focus to the navigator, so other
    ''' actions may not be taken before setting security from a derived level.  Finally, OverrideSecurity acts from derived levels that wish to remove
    ''' or disable controls including the navigator controls.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub OnDeleteItemClick()
        ' The base DeleteItem returns False, so nothing below runs unless a derived form overrides
        ' DeleteItem and reports success. This sub is not Overridable.
        If Me.DeleteItem = True Then
            baseNavigatorUserControl.EnablePen(False)
            baseNavigatorUserControl.CurrentlyAdding = False
            baseNavigatorUserControl.CurrentlyEditing = False
            SetSecurity()
            Me._enableValidate = False    ' If we do not set validation to false, the user will get an exception when popup asks if we want to save and user selects no.
            MakeReadOnly(True)
            baseNavigatorUserControl.EnableNavigation = True
            baseNavigatorUserControl.Focus()
            ' Runs last so a derived form can undo or tighten what SetSecurity and the navigator
            ' reset applied.
            OverrideSecurity()
        End If
    End Sub

    ''' <summary>
    ''' This method is virtual and can be overriden in derived classes.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function DeleteItem() As Boolean

    End Function

    ''' <summary>
    ''' Provides an entry point where a derived class can override the security settings applied in the base class or
    ''' other parent classes.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub OverrideSecurity()
    End Sub

    ''' <summary>
    ''' This method moves the dataset to the next item based on the index of the grid when user hits
    ''' the move next icon.  First the ValidateEnabled property is set to false, since if a popup asks if
    ''' the user wants to save they are moving to the next item and no is automatically selected.
    ''' Next the dataset is moved to the next item, the screen is made readonly and finally, security is 
    ''' set by running SetSecurity and OverrideSecurity.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub OnMoveNextItemClick()
        Me._enableValidate = False        ' Validate popup asks if we want to save and we choose no, so user will not get exception error if selected.
        ' Validation is switched off before the move, then the form is made read only and security
        ' is reapplied. OverrideSecurity comes last so derived settings take effect.
        baseNavigatorUserControl.OnMoveNextItemClick()
        MakeReadOnly(True)
        SetSecurity()
        OverrideSecurity()
    End Sub

    ''' <summary>
    ''' This method moves the dataset to the previous item based on the index of the grid when user hits
    ''' the move previous icon.  First the ValidateEnabled property is set to false, since if a popup asks if 
    ''' the user wants to save they are moving to the previous item and no is automatically selected. 
    ''' Next the dataset is moved to the previous item, the screen is made readonly and finally, security is 
    ''' set by running SetSecurity and OverrideSecurity.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub OnMovePreviousItemClick()
        Me._enableValidate = False       ' Validate popup asks if we want to save and we choose no, so user will not get exception error if selected.
        baseNavigatorUserControl.OnMovePreviousItemClick()
        MakeReadOnly(True)
        SetSecurity()
        OverrideSecurity()
    End Sub

    ''' <summary>
    ''' This method moves the dataset to the next item where the user select the recourd they wish to
    ''' display based on a selection after sorting on any field in the navigator object.  First the ValidateEnabled
    ''' property is set to false, since  if a popup asks if the user wants to save they are moving to another item
    ''' and no is automatically selected.  Next SelectedIndexChanged is set and the screen is made readonly and 
    ''' security is set by running SetSecurity and OverrideSecurity.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub OnCboNavigatorSelectedIndexChanged()
        Me._enableValidate = False        ' Validate popup asks if we want to save and we choose no, so user will not get exception error if selected.
        baseNavigatorUserControl.OnCboNavigatorSelectedIndexChanged()
        MakeReadOnly(True)
        SetSecurity()
        OverrideSecurity()
    End Sub

    ''' <summary>
    ''' This method sets the focus to the active control and then to the textbox txtFocus and then back to the last
    ''' control.  In affect refreshing the display.  First getactive control is set and then the focus is read to the textbox
    ''' most to the left on the page, this causes most guis to resort, the focus is then set back to the cursor which was last
    ''' in use on the screen.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub OnRefocus()
        ' ActiveControl is captured before the focus change, because afterwards it would be
        ' txtFocus. If nothing had focus, focus stays on txtFocus.
        Dim ctrl As System.Windows.Forms.Control = Me.ActiveControl
        Me.txtFocus.Focus()
        If ctrl IsNot Nothing Then
            ctrl.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Calls the base method OnShown
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        ' The base OnShown is what runs SetLabelProperties, so overrides must keep this call.
        MyBase.OnShown(e)
        OverrideSecurity()
    End Sub


#End Region

End Class
